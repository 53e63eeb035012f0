' Edits a radio's configuration, held as strings of hex digits, and moves it between the device,
' this form's controls and a colon-keyed Shift-JIS text file. The device is reached over a serial
' command protocol. The table arSettingItemsList drives the settings tab. PutControls creates a
' label and a combo box per row, RefreshControls places and enables them, InitSetmodeCombobox
' fills their lists, ExpandSettings turns raw bytes into selections and MakeSettings turns
' selections back into bytes. Channel data, scramble keys, ID names, opening text and short
' messages have their own Expand/Make pairs. intControlPutDone stops the checkbox handlers from
' feeding back while code sets the boxes.
Imports System.IO

Public Class Form1
    ''' <summary>
    ''' Column indexes of dgv. The name column is 3, and the loops that copy or reset channel values
    ''' only touch columns 0 to 2.
    ''' </summary>
    Enum cellPosi
        uc = 0
        scrIndex = 1
        pow = 2
        name = 3
    End Enum
    Const SYS_SIZE = 128 \ 2
    Const SYS2_SIZE = 128 \ 2
    Const SYS22_SIZE = 128 \ 2
    Const LIS_SIZE = 128 \ 2
    Const SYS2_TOP = 128 \ 2
    Const LIS_TOP = 128
    ''' <summary>
    ''' Column indexes into each arSettingItemsList row: layout flag bits, a two-hex-digit grid
    ''' position, the title, the array shown in the combo box, and the byte offset into strSysAll.
    ''' An offset of 999 means the row is handled by title-specific code.
    ''' </summary>
    Const DIM_POS_PUT_TYPE = 0
    Const DIM_POS_PUT_POS = 1
    Const DIM_POS_TITLE = 2
    Const DIM_POS_ITEM_LIST = 3
    Const DIM_POS_SYS_OFFSET = 4

    Const STR_DUAL = "デュアル"

    Const TITLE_STRING_NOW_CH = "現チャンネル"
    Const TITLE_STRING_MY_ID = "自局ID"
    Const TITLE_STRING_YOUR_ID = "相手局ID"
    Const TITLE_STRING_EXT_SETMODE = "拡張セットモード"
    Const TITLE_STRING_POW_SEPARATE = "送信出力設定"
    Const TITLE_STRING_DUAL_SPEED = "CH切替間隔"

    ''' <summary>
    ''' Regular-expression pattern matched against the machine name in Form1_Load.
    ''' </summary>
    Dim MY_PC As String = "(PD351|PD808)"
    ''' <summary>
    ''' Set to 1 in Form1_Load only when the domain, the machine-name pattern and the user name all
    ''' match.
    ''' </summary>
    Dim thisIsMyPc As Integer = 0

    ''' <summary>
    ''' Vertical pixel spacing between rows of the settings grid; grid row k puts its combo box at y
    ''' = 35 + 40k.
    ''' </summary>
    Const SETMODE_CONTROL_LAYOUT_PARAM = 20 * 2

    ''' <summary>
    ''' There are 97 channels in all. 1-based channels 83 to 97 form the sky range, whose power is
    ''' fixed to the first strPow entry and whose power cells are read-only.
    ''' </summary>
    Const CH_351E_MAX = 97
    Const CH_351E_SKY_MIN = 83
    Const CH_351E_SKY_MAX = CH_351E_MAX
    ''' <summary>
    ''' Assigned to BAUD_RATE at the start of each read or write session.
    ''' </summary>
    Const BR_NML As Integer = 38400

    Dim cpu As RX113_CPU = New RX113_CPU
    ''' <summary>
    ''' Holds one 8-digit record per channel, 97 records. Each record is 4 digits of user code
    ''' stored low byte first, then 2 digits of scramble index, then 2 digits of power index.
    ''' </summary>
    Dim strUcScrPow As String
    ''' <summary>
    ''' strSys, strSys2 and strLis each hold one 64-byte block as 128 hex digits. strSysAll joins
    ''' them into 384 digits, and a table offset n addresses the two digits that start at position
    ''' 2n+1.
    ''' </summary>
    Dim strSys As String
    Dim strSys2 As String
    ''' <summary>
    ''' Separate 128-digit block whose 16-bit words 3 and 4 carry this station's ID and the partner
    ''' ID, low byte first.
    ''' </summary>
    Dim strSys22 As String
    Dim strLis As String
    Dim strSysAll As String
    ''' <summary>
    ''' Two hex digits; "01" means the extended setting mode is on.
    ''' </summary>
    Dim strExtSetmode As String
    ''' <summary>
    ''' Per-byte minimum raw values, laid out like strSysAll. A combo index equals the raw byte
    ''' minus the minimum at the same offset, so strMinAll must keep the same three-block order.
    ''' </summary>
    Dim strSysMin As String
    Dim strSys2Min As String
    Dim strLisMin As String
    Dim strMinAll As String

    ''' <summary>
    ''' Four short messages of 128 digits each, as read from the device.
    ''' </summary>
    Dim strSMS(3) As String

    ''' <summary>
    ''' Text appended to the window title by SetTitleBar. It is empty after a device read and "
    ''' [path]" after opening or saving a file.
    ''' </summary>
    Dim TITLE_FILE_NAME As String

    Dim str_0_9(9) As String
    Dim str_1_10(9) As String
    ''' <summary>
    ''' Built in Form1_Load: entry 0 is the off text and entries 1 to 511 read "001" to "511", so a
    ''' user code's value equals its list index.
    ''' </summary>
    Dim strUC(511) As String
    ''' <summary>
    ''' Entries 0 to 97; entry 0 is off and the rest read "ID 1" to "ID97".
    ''' </summary>
    Dim strScrIndex(CH_351E_SKY_MAX) As String
    Dim strPow(3) As String
    ''' <summary>
    ''' Labels for the 97 channels, also used as the dgv row headers.
    ''' </summary>
    Dim strChNumber351E(96) As String
    ''' <summary>
    ''' Indexed 1 to 200. Each entry joins the two 16-digit halves read from the two ID name
    ''' regions.
    ''' </summary>
    Dim strID(200) As String
    Dim strCh(99) As String
    Dim strRx As String

    ''' <summary>
    ''' Parallel arrays indexed by table row; the 59 rows of arSettingItemsList use the first 59
    ''' slots.
    ''' </summary>
    Dim cmbSettings(150) As ComboBox
    Dim lblSettings(150) As Label
    Dim txtSMS() As TextBox
    ''' <summary>
    ''' Guard for chkPOWall_CheckedChanged. While it is 0, code can set the checkboxes without the
    ''' handler rewriting combo selections.
    ''' </summary>
    Dim intControlPutDone As Integer
    Dim arLcdDualTimer(9) As String
    Dim arLcdDualSpeed(15) As String
    Dim arLcdEmgPhaseTime(60) As String
    Dim arLcdAlmCount(60) As String
    Dim arLcdMandownTime(60) As String
    Dim arLcdTempL(71) As String
    Dim arLcdTempH(71) As String
    Dim arLcdIndID(998) As String
    Dim arLcdGrpID(9) As String

    ''' <summary>
    ''' OnlyNumber holds the 97 channel labels. WithUnder1ch adds the dual entry at index 97 for the
    ''' current-channel item.
    ''' </summary>
    Dim strChNumberOnlyNumber(96) As String
    Dim strChNumberWithUnder1ch(97) As String

    ''' <summary>
    ''' Combo lists for the tilt-angle and impact items. As with every table list, a position in the
    ''' list is the stored byte minus its minimum.
    ''' </summary>
    Public arGravityWithDegree As Array = {"0.00G ( 0ﾟ)", "0.02G ( 1ﾟ)", "0.03G ( 2ﾟ)", "0.05G ( 3ﾟ)", "0.06G ( 4ﾟ)", "0.08G ( 4ﾟ)", "0.09G ( 5ﾟ)", "0.11G ( 6ﾟ)", "0.13G ( 7ﾟ)", "0.14G ( 8ﾟ)", "0.16G ( 9ﾟ)", "0.17G (10ﾟ)", "0.19G (11ﾟ)", "0.20G (12ﾟ)", "0.22G (13ﾟ)", "0.23G (14ﾟ)", "0.25G (14ﾟ)", "0.27G (15ﾟ)", "0.28G (16ﾟ)", "0.30G (17ﾟ)", "0.31G (18ﾟ)", "0.33G (19ﾟ)", "0.34G (20ﾟ)", "0.36G (21ﾟ)", "0.38G (22ﾟ)", "0.39G (23ﾟ)", "0.41G (24ﾟ)", "0.42G (25ﾟ)", "0.44G (26ﾟ)", "0.45G (27ﾟ)", "0.47G (28ﾟ)", "0.48G (29ﾟ)", "0.50G (30ﾟ)", "0.52G (31ﾟ)", "0.53G (32ﾟ)", "0.55G (33ﾟ)", "0.56G (34ﾟ)", "0.58G (35ﾟ)", "0.59G (36ﾟ)", "0.61G (38ﾟ)", "0.63G (39ﾟ)", "0.64G (40ﾟ)", "0.66G (41ﾟ)", "0.67G (42ﾟ)", "0.69G (43ﾟ)", "0.70G (45ﾟ)", "0.72G (46ﾟ)", "0.73G (47ﾟ)", "0.75G (49ﾟ)", "0.77G (50ﾟ)", "0.78G (51ﾟ)", "0.80G (53ﾟ)", "0.81G (54ﾟ)", "0.83G (56ﾟ)", "0.84G (58ﾟ)", "0.86G (59ﾟ)", "0.88G (61ﾟ)", "0.89G (63ﾟ)", "0.91G (65ﾟ)", "0.92G (67ﾟ)", "0.94G (70ﾟ)", "0.95G (72ﾟ)", "0.97G (76ﾟ)", "0.98G (80ﾟ)", "1.00G (90ﾟ)", "1.02G", "1.03G", "1.05G", "1.06G", "1.08G", "1.09G", "1.11G", "1.13G", "1.14G", "1.16G", "1.17G", "1.19G", "1.20G", "1.22G", "1.23G", "1.25G", "1.27G", "1.28G", "1.30G", "1.31G", "1.33G", "1.34G", "1.36G", "1.38G", "1.39G", "1.41G", "1.42G", "1.44G", "1.45G", "1.47G", "1.48G", "1.50G", "1.52G", "1.53G", "1.55G", "1.56G", "1.58G", "1.59G", "1.61G", "1.63G", "1.64G", "1.66G", "1.67G", "1.69G", "1.70G", "1.72G", "1.73G", "1.75G", "1.77G", "1.78G", "1.80G", "1.81G", "1.83G", "1.84G", "1.86G", "1.88G", "1.89G", "1.91G", "1.92G", "1.94G", "1.95G", "1.97G", "1.98G"}
    Public arGravity As Array = {"0.00G", "0.02G", "0.03G", "0.05G", "0.06G", "0.08G", "0.09G", "0.11G", "0.13G", "0.14G", "0.16G", "0.17G", "0.19G", "0.20G", "0.22G", "0.23G", "0.25G", "0.27G", "0.28G", "0.30G", "0.31G", "0.33G", "0.34G", "0.36G", "0.38G", "0.39G", "0.41G", "0.42G", "0.44G", "0.45G", "0.47G", "0.48G", "0.50G", "0.52G", "0.53G", "0.55G", "0.56G", "0.58G", "0.59G", "0.61G", "0.63G", "0.64G", "0.66G", "0.67G", "0.69G", "0.70G", "0.72G", "0.73G", "0.75G", "0.77G", "0.78G", "0.80G", "0.81G", "0.83G", "0.84G", "0.86G", "0.88G", "0.89G", "0.91G", "0.92G", "0.94G", "0.95G", "0.97G", "0.98G", "1.00G", "1.02G", "1.03G", "1.05G", "1.06G", "1.08G", "1.09G", "1.11G", "1.13G", "1.14G", "1.16G", "1.17G", "1.19G", "1.20G", "1.22G", "1.23G", "1.25G", "1.27G", "1.28G", "1.30G", "1.31G", "1.33G", "1.34G", "1.36G", "1.38G", "1.39G", "1.41G", "1.42G", "1.44G", "1.45G", "1.47G", "1.48G", "1.50G", "1.52G", "1.53G", "1.55G", "1.56G", "1.58G", "1.59G", "1.61G", "1.63G", "1.64G", "1.66G", "1.67G", "1.69G", "1.70G", "1.72G", "1.73G", "1.75G", "1.77G", "1.78G", "1.80G", "1.81G", "1.83G", "1.84G", "1.86G", "1.88G", "1.89G", "1.91G", "1.92G", "1.94G", "1.95G", "1.97G", "1.98G"}
    Dim arLcdOffOn As Array = {"オフ", "オン"}
    Dim arLcdBS As Array = {"オフ", "オン", "Eco BS(拡張時)"}
    Dim arLcdChild As Array = {"子機", "親機"}
    Dim arLcdSync As Array = {"送信出力一括", "送信出力CH個別"}
    Dim arLcdCommMode As Array = {"ユーザーコード", "個別/ｸﾞﾙｰﾌﾟ/全体"}
    Dim arLcdIndMode As Array = {"個別", "ｸﾞﾙｰﾌﾟ", "全体"}
    Dim arLcdIndSw As Array = {"オフ", "5秒", "10秒", "30秒", "60秒", "完全切替"}
    Dim arLcdUdKey As Array = {"チャンネル選択", "通信相手選択"}
    Dim arLcdDisEn As Array = {"無効", "有効"}
    Dim arLcdMicGain As Array = {"低い", "標準", "高い"}
    Dim arLcdVoxLv As Array = {"オフ", "1", "2", "3", "4", "5", "6", "7"}
    Dim arLcdLowBattAlm As Array = {"オフ", "30秒ごと", "1分ごと", "2分ごと", "3分ごと", "4分ごと", "5分ごと", "6分ごと", "7分ごと", "8分ごと", "9分ごと", "10分ごと"}
    Dim arLcdLamp As Array = {"消灯", "5秒", "常灯"}
    Dim arLcdHide As Array = {"常灯", "5秒", "10秒", "30秒", "1分"}
    Dim arLcdBeep As Array = {"オフ", "レベル1", "レベル2", "レベル3", "レベル4"}
    Dim arLcdEmgResend As Array = {"一度のみ", "状態検出時", "状態変化時"}
    Dim arLcdLIS As Array = {"オフ", "転倒検出ﾓｰﾄﾞ", "振動検出ﾓｰﾄﾞ"}
    Dim arLcdKeyLock As Array = {"オフ", "オン", "オン(解除不可)"}
    Dim arLcdHideCH As Array = {"オフ", "5秒", "10秒", "30秒", "60秒"}
    Dim arLcdEmgBeep As Array = {"ビープ音量と同じ", "レベル1", "レベル2", "レベル3", "レベル4", "最大"}
    Dim arLcdAPO As Array = {"オフ", "30分", "1時間", "2時間", "3時間", "4時間", "5時間", "6時間"}
    Dim arLcdEmgButton As Array = {"プライベートCH", "緊急", "オフ"}
    Dim arLcdLISaxis As Array = {"無効", "左右", "上下", "上下＋左右", "前後", "前後＋左右", "上下＋前後", "全方向"}
    Dim arLcdLiION As Array = {"EBP-82", "EBP-89"}
    Dim arLcdIDonlyNamed As Array = {"全てのID", "名前のあるIDのみ"}
    Dim arLcdExtSetmode As Array = {"拡張設定使用せず", "拡張設定使用"}

    ''' <summary>
    ''' The arrays named here are allocated by their declarations above, so the table keeps
    ''' references that Form1_Load fills in later. Column 0 flag bits: 1 hides the label, 2 disables
    ''' the combo box, 4 enables the row only in extended mode, and 128 puts it on TabCH, so 131 =
    ''' 128+2+1 and 3 = 2+1. Position "A1" means grid row 10, column 1.
    ''' </summary>
    Public arSettingItemsList As Array = {
        {0, "00", TITLE_STRING_NOW_CH, strChNumberWithUnder1ch, 9},
        {0, "10", "スケルチ        ", str_0_9, 70},
        {0, "20", "キーロック状態  ", arLcdKeyLock, 16},
        {0, "30", "ｵｰﾄﾊﾟﾜｰｵﾌ       ", arLcdAPO, 6},
        {0, "40", "ﾊﾞｯﾃﾘｰｾｰﾌﾞ      ", arLcdBS, 7},
        {0, "50", "コールバック    ", arLcdOffOn, 22},
        {0, "60", "送信制限警告    ", arLcdOffOn, 26},
        {0, "70", "PTTホールド     ", arLcdOffOn, 28},
        {0, "80", "PTTビープ       ", arLcdOffOn, 32},
        {0, "90", "通報ボタン      ", arLcdEmgButton, 83},
        {0, "A0", "親機子機切替    ", arLcdChild, 81},
        {0, "B0", "ﾌﾟﾗｲﾍﾞｰﾄCH設定  ", strChNumberOnlyNumber, 84},
        {0, "C0", "マイク感度      ", arLcdMicGain, 66},
        {0, "D0", "減電池警告      ", arLcdLowBattAlm, 55},
        {0, "E0", "ﾘﾁｳﾑｲｵﾝﾊﾞｯﾃﾘｰ   ", arLcdLiION, 42},
        {0, "01", "ビープ音量      ", arLcdBeep, 5},
        {0, "11", "ベル機能        ", arLcdOffOn, 8},
        {0, "21", "警報音量(外部)  ", arLcdEmgBeep, 33},
        {0, "31", "警報音量(内部)  ", arLcdEmgBeep, 36},
        {0, "41", "VOX動作         ", arLcdVoxLv, 10},
        {0, "51", "CH非表示        ", arLcdHideCH, 25},
        {0, "61", "コントラスト    ", str_1_10, 3},
        {0, "71", "ﾊﾞｯｸﾗｲﾄﾀｲﾏｰ     ", arLcdLamp, 27},
        {0, "81", "DUAL動作設定    ", arLcdOffOn, 48},
        {0, "91", "メインCH設定    ", strChNumberOnlyNumber, 49},
        {0, "A1", "サブCH設定      ", strChNumberOnlyNumber, 50},
        {0, "B1", "再開時間設定    ", arLcdDualTimer, 51},
        {0, "C1", TITLE_STRING_DUAL_SPEED, arLcdDualSpeed, 999},
        {0, "D1", "CH自動交互受信  ", arLcdOffOn, 60},
        {0, "02", "通信モード      ", arLcdCommMode, 91},
        {0, "12", "個別モード      ", arLcdIndMode, 93},
        {0, "22", TITLE_STRING_MY_ID, arLcdIndID, 999},
        {0, "32", TITLE_STRING_YOUR_ID, arLcdIndID, 999},
        {0, "42", "個別呼出切替    ", arLcdIndSw, 99},
        {0, "52", "ｸﾞﾙｰﾌﾟ呼出切替  ", arLcdIndSw, 101},
        {0, "62", "全局呼出切替    ", arLcdIndSw, 102},
        {0, "72", "自局グループ    ", arLcdGrpID, 89},
        {0, "82", "相手局グループ  ", arLcdGrpID, 90},
        {0, "92", "エンドピー      ", arLcdOffOn, 40},
        {0, "A2", "▼／▲キー動作  ", arLcdUdKey, 52},
        {0, "B2", "相手局IDの選択  ", arLcdIDonlyNamed, 53},
        {0, "C2", "上空用CH受信    ", arLcdOffOn, 54},
        {3, "04", TITLE_STRING_EXT_SETMODE, arLcdExtSetmode, 999},
        {4, "24", "温度表示        ", arLcdOffOn, 37},
        {4, "34", "低温警報        ", arLcdTempL, 38},
        {4, "44", "高温警報        ", arLcdTempH, 39},
        {4, "25", "3Gセンサーの動作", arLcdLIS, 18},
        {4, "35", "検出方向        ", arLcdLISaxis, 135},
        {4, "45", "傾斜判定角度    ", arGravityWithDegree, 131},
        {4, "55", "衝撃判定強度    ", arGravity, 132},
        {4, "65", "傾斜判定時間    ", arLcdMandownTime, 136},
        {4, "26", "警報音のみ      ", arLcdEmgPhaseTime, 139},
        {4, "36", "警報音＋発報    ", arLcdEmgPhaseTime, 140},
        {4, "46", "発報のみ        ", arLcdEmgPhaseTime, 141},
        {4, "56", "音声送信        ", arLcdEmgPhaseTime, 142},
        {4, "66", "受信動作        ", arLcdEmgPhaseTime, 143},
        {4, "76", "繰り返し回数    ", arLcdAlmCount, 144},
        {4, "86", "再発報条件      ", arLcdEmgResend, 145},
        {131, "00", TITLE_STRING_POW_SEPARATE, arLcdSync, 34}}

    Public arTemperature As Array = {"-10℃", "-9℃", "-8℃", "-7℃", "-6℃", "-5℃", "-4℃", "-3℃", "-2℃", "-1℃", "0℃", "+1℃", "+2℃", "+3℃", "+4℃", "+5℃", "+6℃", "+7℃", "+8℃", "+9℃", "+10℃", "+11℃", "+12℃", "+13℃", "+14℃", "+15℃", "+16℃", "+17℃", "+18℃", "+19℃", "+20℃", "+21℃", "+22℃", "+23℃", "+24℃", "+25℃", "+26℃", "+27℃", "+28℃", "+29℃", "+30℃", "+31℃", "+32℃", "+33℃", "+34℃", "+35℃", "+36℃", "+37℃", "+38℃", "+39℃", "+40℃", "+41℃", "+42℃", "+43℃", "+44℃", "+45℃", "+46℃", "+47℃", "+48℃", "+49℃", "+50℃", "+51℃", "+52℃", "+53℃", "+54℃", "+55℃", "+56℃", "+57℃", "+58℃", "+59℃", "+60℃"}

    ''' <summary>
    ''' Default values placed in the dgvScr key column at load, one for each of the 97 channels.
    ''' </summary>
    Public arScrKey As Array = {"775", "8510", "11325", "6680", "21", "5666", "21506", "321", "2703", "5", "5656", "7276", "57", "872", "36", "11854", "10017", "10018", "10019", "10020", "10021", "10022", "10023", "10024", "10025", "10026", "10027", "10028", "10029", "10030", "20031", "20032", "20033", "20034", "20035", "20036", "20037", "20038", "20039", "20040", "20041", "20042", "20043", "20044", "20045", "20046", "20047", "20048", "20049", "20050", "20051", "20052", "20053", "20054", "20055", "20056", "20057", "20058", "20059", "20060", "20061", "20062", "20063", "20064", "20065", "30066", "30067", "30068", "30069", "30070", "30071", "30072", "30073", "30074", "30075", "30076", "30077", "30078", "30079", "30080", "30081", "30082", "30083", "30084", "30085", "30086", "30087", "30088", "30089", "30090", "30091", "30092", "30093", "30094", "30095", "30096", "30097"}

    ''' <summary>
    ''' Stores the chosen port so the next load can preselect it.
    ''' </summary>
    Private Sub Form1_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
        My.Settings.comm = CStr(cmbCom.SelectedItem)
    End Sub


    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim i As Integer

        ' Every list array must be filled here, before InitSetmodeCombobox copies the arrays into
        ' the combo boxes.
        strScrIndex(0) = "オフ"
        For i = 1 To 97
            ' {0,2} right-aligns the number in two characters, giving "ID 1" for 1 and "ID97" for
            ' 97.
            strScrIndex(i) = "ID" & String.Format("{0,2}", i)
        Next

        strUC(0) = "オフ"
        For i = 1 To (512 - 1)
            strUC(i) = Format(i, "000")
        Next

        strPow(0) = "受信のみ"
        strPow(1) = "1W"
        strPow(2) = "2W"
        strPow(3) = "5W"

        For i = 0 To 9
            arLcdDualTimer(i) = CStr(i + 1) & "秒"
        Next
        For i = 0 To 15
            ' Index i stands for the raw byte 50 + 10i in ExpandSettings and MakeSettings; index 2
            ' shows "0.7秒" and is stored as 70.
            arLcdDualSpeed(i) = CStr(0.5 + i * 0.1) & "秒"
        Next
        For i = 0 To 9
            str_0_9(i) = CStr(i)
        Next
        For i = 0 To 9
            str_1_10(i) = CStr(i + 1)
        Next

        ' Index 0 is off and index n is n seconds, so the stored byte minus its minimum gives the
        ' seconds directly.
        arLcdEmgPhaseTime(0) = "オフ"
        For i = 1 To 60
            arLcdEmgPhaseTime(i) = CStr(i) & "秒"
        Next
        arLcdAlmCount(0) = "無制限"
        For i = 1 To 60
            arLcdAlmCount(i) = CStr(i) & "回"
        Next
        For i = 0 To 60
            arLcdMandownTime(i) = CStr(i) & "秒"
        Next

        arLcdTempL(0) = "オフ"
        arLcdTempH(0) = "オフ"
        ' arTemperature has 71 entries from -10 to +60, which fill indexes 1 to 71 after the off
        ' entry; -10 lands at index 1.
        For i = 0 To arTemperature.Length - 1
            arLcdTempL(i + 1) = arTemperature(i) & "以下"
            arLcdTempH(i + 1) = arTemperature(i) & "以上"
        Next
        ' Index i shows i+1 in three digits. MakeSettingsSubForID stores index+1, so "042" sits at
        ' index 41 and is stored as 42.
        For i = 0 To 998
            arLcdIndID(i) = (i + 1).ToString("D3")
        Next
        For i = 0 To 9
            arLcdGrpID(i) = (i + 1).ToString("D2")
        Next

        ' Channels 1 to 82 get "CH01" to "CH82"; index 14, which is channel 15, then gets its own
        ' label.
        For i = 0 To 81
            strChNumber351E(i) = "CH" & Format(i + 1, "00")
        Next
        strChNumber351E(14) = "呼出15"
        ' Indexes 82 to 96 become sky channels 1 to 15; index 82 gives S01 and index 96 gives S15.
        For i = 82 To 96
            strChNumber351E(i) = "上空S" & Format(i + 1 - 82, "00")
        Next

        ' Both lists take the same 97 labels; only WithUnder1ch has room for the extra entry at
        ' 97.
        For i = 0 To strChNumber351E.Length - 1
            strChNumberOnlyNumber(i) = strChNumber351E(i)
            strChNumberWithUnder1ch(i) = strChNumber351E(i)
        Next
        strChNumberWithUnder1ch(97) = STR_DUAL


        ' Collects the four message boxes so that loops over 0 to 3 can address them by index.
        ReDim txtSMS(4)
        txtSMS(0) = txtSMS0
        txtSMS(1) = txtSMS1
        txtSMS(2) = txtSMS2
        txtSMS(3) = txtSMS3

        Me.Height = 515

        ' Lists this machine's serial ports. Assigning the saved port then replaces the first-port
        ' default when that port is in the list, and COMM takes whatever ends up selected.
        For Each portName In My.Computer.Ports.SerialPortNames
            cmbCom.Items.Add(portName)
        Next
        If cmbCom.Items.Count > 0 Then
            cmbCom.SelectedIndex = 0
        End If
        cmbCom.SelectedItem = My.Settings.comm
        COMM = cmbCom.SelectedItem


        ' Default images used until a device read or a file load replaces them.
        strSys = "A500060801020000000100000014010000030000000F000001000101000100000000000105000000001E00010000000000010205000000000064000A015AFFFF"
        strSys2 = "A5000200030003000000000000000000000100000F081700000101000502000000000000000000D3D3FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF"
        strLis = "A500002007010005050100001E00000A03005AFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF"
        strSysAll = strSys & strSys2 & strLis

        strSys22 = "5AA5000000000100010000000000A55AFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF"
        strSysMin = "000000010100000000010000000000000000000000010000010000000000000000000000000000000001000100000000000101010000000000320000005AFFFF"
        strSys2Min = "0000010000000000000000000000000000000000010101000001010001020000000000000000000000FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF"
        strLisMin = "0000000000000000000000000000000000005AFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF"
        ' Built in the same three-block order as strSysAll so that both strings share the same
        ' offsets.
        strMinAll = strSysMin & strSys2Min & strLisMin

        strExtSetmode = "00"

        ' Order matters here: the controls must exist before they are placed, and their lists must
        ' be filled before ExpandSettings selects indexes in them.
        PutControls()
        RefreshControls()
        InitSetmodeCombobox()


        ' Item lists for the combo columns of dgv. ExpandUcScrPow writes cells using these exact
        ' texts.
        pow.Items.AddRange(strPow)
        uc.Items.AddRange(strUC)
        scrCode.Items.AddRange(strScrIndex)
        ' Shows the default images. ExpandSettings leaves intControlPutDone at 1 once it reaches
        ' the power-mode row.
        ExpandSettings()
        intControlPutDone = 1

        dgv.TopLeftHeaderCell.Value = "CH"
        dgv.RowHeadersWidth = 100
        dgv.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv.RowHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        ' dgv2 holds one ID name per row, 200 rows headed "001" to "200".
        For i = 1 To 200
            dgv2.Rows.Add()
            dgv2.Rows(i - 1).HeaderCell.Value = Format(i, "000")
        Next
        dgv2.TopLeftHeaderCell.Value = "ID"
        dgv2.RowHeadersWidth = 100
        dgv2.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv2.RowHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        ' One scramble key per channel, seeded from arScrKey.
        For i = 1 To 97
            dgvScr.Rows.Add()
            dgvScr.Rows(i - 1).HeaderCell.Value = Format(i, "000")
            dgvScr(0, i - 1).Value = arScrKey(i - 1)
        Next
        dgvScr.TopLeftHeaderCell.Value = "秘話ID"
        dgvScr.RowHeadersWidth = 100
        dgvScr.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgvScr.RowHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft


        TabControl1.Width = 1085
        TabControl1.Height = 620
        TabControl1.Height = 620 + 0 + 60

        cmbCom.Left = TabControl1.Left + TabControl1.Width + 10
        cmbCom.Top = 153
        btRead.Left = cmbCom.Left
        btRead.Top = 179
        btWrite.Left = cmbCom.Left
        Me.Width = TabControl1.Width + 120
        Me.Width = Me.Width + 70

        Me.Height = 715
        Me.Height = 715 + 60

        pbar.Width = TabControl1.Width - (pbar.Left - TabControl1.Left) - 100

        TabControl1.SelectedIndex = 0

        txtSMS0.Text = "了解しました　　　　　　　　　　　　　　　　　　　　　　　　　　"
        txtSMS1.Text = "連絡ください　　　　　　　　　　　　　　　　　　　　　　　　　　"
        txtSMS2.Text = "出発します　　　　　　　　　　　　　　　　　　　　　　　　　　　"
        txtSMS3.Text = "到着しました　　　　　　　　　　　　　　　　　　　　　　　　　　"

        TITLE_FILE_NAME = ""
        SetTitleBar()

        ' Sets thisIsMyPc only when all three environment values match.
        If Environment.UserDomainName = "DRARALIN" _
            AndAlso System.Text.RegularExpressions.Regex.IsMatch(Environment.MachineName, MY_PC) _
            AndAlso Environment.UserName = "dev-user" Then
            thisIsMyPc = 1
        End If

        ' Hiding these controls also decides what is saved. SaveToolStripMenuItem writes the CSM,
        ' SER, VER and RECEIPT_NO lines only for visible boxes, and SelectSaveFile builds a
        ' default name only while txtSER is visible.
        SetToyamaControl(False)
        TITLE_FILE_NAME = ""
        SetTitleBar()

        ' The name column starts hidden and dgv is narrowed by its width;
        ' chkEnableNameEdit_CheckedChanged reverses both together.
        chname.Visible = False
        dgv.Width = dgv.Width - chname.Width
        dgv2.Visible = False

    End Sub
    ''' <summary>
    ''' Shows or hides the CSM, serial, version, receipt, DSP and firmware-file controls as one
    ''' group.
    ''' </summary>
    Private Sub SetToyamaControl(val As Boolean)
        lblCSM.Visible = val
        lblSER.Visible = val
        lblVer.Visible = val
        lblReceiptNo.Visible = val
        lblDSP.Visible = val
        txtCSM.Visible = val
        txtSER.Visible = val
        txtVer.Visible = val
        txtReceiptNo.Visible = val
        txtDSP.Visible = val
        btCSMclear.Visible = val
        btSERclear.Visible = val
        btnOpenMOT.Visible = val
        txtMOT.Visible = val
        btnFlash.Visible = val
        txtFlash.Visible = val
    End Sub


    Private Sub dgv_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles dgv.CellPainting
    End Sub


    ''' <summary>
    ''' Builds a 64-digit channel template. From the first sky channel on, digits 5-6 are set to 00.
    ''' ExpandCh is then called with the same channel.
    ''' </summary>
    Private Sub InitChData(ch As Integer)
        strCh(ch) = "A500030000000000000000000000000000000000000000000000000000000000"
        If ch >= CH_351E_SKY_MIN Then
            Mid(strCh(ch), 5, 2) = "00"
        End If
        ExpandCh(ch)
    End Sub
    ''' <summary>
    ''' Resets the channel grid to defaults. The 82 records decode as user code 0, scramble index 0
    ''' and power index 3 ("5W"), and the 15 sky records are all zero, giving 97 x 8 = 776 digits.
    ''' RefreshControls calls this, so the channel grid must be expanded after any settings refresh,
    ''' as btRead_Click does and as the saved file order allows.
    ''' </summary>
    Private Sub InitUcScrPow()
        Dim line As String = "00000003"
        Dim i As Integer
        strUcScrPow = ""
        For i = 1 To 82
            strUcScrPow = strUcScrPow & line
        Next
        For i = CH_351E_SKY_MIN To CH_351E_SKY_MAX
            strUcScrPow = strUcScrPow & "00000000"
        Next
        ExpandUcScrPow()
    End Sub

    ''' <summary>
    ''' Creates one label and one combo box per table row. RefreshControls later replaces the
    ''' starting positions set here for every row without flag 128.
    ''' </summary>
    Private Sub PutControls()
        Dim i As Integer
        Dim str As String
        For i = 0 To arSettingItemsList.GetLength(0) - 1
            cmbSettings(i) = New ComboBox
            lblSettings(i) = New Label
            With lblSettings(i)
                .Font = New System.Drawing.Font("ＭＳ ゴシック", 9, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
                str = arSettingItemsList(i, DIM_POS_TITLE)
                ' Drops everything from the first comma onward, so only the text before it is
                ' shown.
                str = System.Text.RegularExpressions.Regex.Replace(str, ",.*$", "")
                .Text = str
                .Size = New Size(120, 20)
                ' Rows with flag 128 go to a fixed spot on TabCH; the power-mode row is the only
                ' such row in the table.
                If arSettingItemsList(i, DIM_POS_PUT_TYPE) And 128 Then
                    .Location = New System.Drawing.Point(300, 15 - 10 + 0 + (i \ 8) * 0)
                Else
                    .Location = New System.Drawing.Point(10 + 10 + (.Size.Width + 10) * ((i - 5) Mod 8), 15 + ((i - 5) \ 8) * SETMODE_CONTROL_LAYOUT_PARAM + 5)

                End If
                .TabStop = False
            End With
            With cmbSettings(i)
                .Font = New System.Drawing.Font("ＭＳ ゴシック", 9, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
                .Size = New Size(120, 20)
                .Text = ""
                If arSettingItemsList(i, DIM_POS_PUT_TYPE) And 128 Then
                    .Location = New System.Drawing.Point(10 + 300, 41 + (i \ 8) * 0)
                Else
                    .Location = New System.Drawing.Point(10 + 10 + (.Size.Width + 10) * ((i - 5) Mod 8), 35 + ((i - 5) \ 8) * SETMODE_CONTROL_LAYOUT_PARAM)

                End If
                .TabStop = False

                .DropDownStyle = ComboBoxStyle.DropDownList
                ' Tag True marks the combo box for writing in MakeSettings; RefreshControls sets
                ' it again on every refresh.
                .Tag = True
            End With
            If arSettingItemsList(i, DIM_POS_PUT_TYPE) And 128 Then
                TabCH.Controls.Add(cmbSettings(i))
                TabCH.Controls.Add(lblSettings(i))
            Else
                TabSettings.Controls.Add(cmbSettings(i))
                TabSettings.Controls.Add(lblSettings(i))
            End If
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds the channel rows only when the row count is not 97, then resets the channel grid
    ''' through InitUcScrPow. It then applies each table row's flag bits and grid position.
    ''' </summary>
    Private Sub RefreshControls()
        Dim i, j, k As Integer, str, strPos As String

        If dgv.RowCount <> CH_351E_MAX Then
            dgv.Rows.Clear()
            For j = 1 To CH_351E_MAX
                dgv.Rows.Add()
                dgv.Rows(j - 1).HeaderCell.Value = strChNumber351E(j - 1)
            Next
            ' Power is locked for channels 83 to 97 (rows 82 to 96), and user code and scramble
            ' index are locked for row 14, which is channel 15.
            For k = CH_351E_SKY_MIN To CH_351E_MAX
                dgv(cellPosi.pow, k - 1).ReadOnly = True
                dgv(cellPosi.pow, k - 1).Style.BackColor = Color.Gray
            Next
            dgv(cellPosi.uc, 14).ReadOnly = True
            dgv(cellPosi.scrIndex, 14).ReadOnly = True
            dgv(cellPosi.uc, 14).Style.BackColor = Color.Gray
            dgv(cellPosi.scrIndex, 14).Style.BackColor = Color.Gray
        End If

        InitUcScrPow()
        dgv.Visible = True
        For i = 0 To arSettingItemsList.GetLength(0) - 1
            cmbSettings(i).Visible = True
            cmbSettings(i).Tag = True
            lblSettings(i).Visible = True
            lblSettings(i).Enabled = True
            cmbSettings(i).Enabled = True
            ' Each refresh starts every row as visible and enabled and then removes what the flags
            ' say, so a change of chkExtSetmode is fully applied on the next refresh.
            If arSettingItemsList(i, DIM_POS_PUT_TYPE) And 1 Then
                lblSettings(i).Visible = False
            End If
            If arSettingItemsList(i, DIM_POS_PUT_TYPE) And 2 Then
                cmbSettings(i).Enabled = False
            End If
            If arSettingItemsList(i, DIM_POS_PUT_TYPE) And 4 Then
                If Not (chkExtSetmode.Checked) Then
                    lblSettings(i).Enabled = False
                    cmbSettings(i).Enabled = False
                End If
            End If
            ' The first digit picks grid row k and the second picks column j, each parsed as hex.
            ' "35" gives k=3 and j=5, so the combo box sits at x = 20+130*5 = 670, y = 35+3*40 =
            ' 155, and its label at y = 140.
            str = arSettingItemsList(i, DIM_POS_PUT_POS)
            strPos = "&H" & Mid(str, 2, 1)
            j = Val(strPos)
            strPos = "&H" & Mid(str, 1, 1)
            k = Val(strPos)
            With lblSettings(i)
                If (arSettingItemsList(i, DIM_POS_PUT_TYPE) And 128) = 0 Then
                    .Location = New System.Drawing.Point(20 + (.Size.Width + 10) * j, 15 + k * SETMODE_CONTROL_LAYOUT_PARAM + 5)
                End If
            End With
            With cmbSettings(i)
                If (arSettingItemsList(i, DIM_POS_PUT_TYPE) And 128) = 0 Then
                    .Location = New System.Drawing.Point(20 + (.Size.Width + 10) * j, 35 + k * SETMODE_CONTROL_LAYOUT_PARAM)
                End If
            End With
        Next
        ' Moves off the third tab whenever it is the selected one.
        If TabControl1.SelectedIndex = 2 Then
            TabControl1.SelectedIndex = 1
        End If

    End Sub

    ''' <summary>
    ''' Fills each combo box from the array named in its table row; the indexes that ExpandSettings
    ''' selects depend on this order.
    ''' </summary>
    Private Sub InitSetmodeCombobox()
        For i = 0 To arSettingItemsList.GetLength(0) - 1
            cmbSettings(i).BeginUpdate()
            cmbSettings(i).Items.Clear()
            cmbSettings(i).Items.AddRange(arSettingItemsList(i, DIM_POS_ITEM_LIST))
            cmbSettings(i).EndUpdate()
        Next
    End Sub

    ''' <summary>
    ''' Passes straight through to Make2ByteCodeFromString, so the opening text and channel names
    ''' use the same four-digits-per-character code as the messages.
    ''' </summary>
    Private Function MakeAsciiOr2ByteCodeFromString(strInputText As String, dest_len As Integer) As String
        Return Make2ByteCodeFromString(strInputText, dest_len)
    End Function
    ''' <summary>
    ''' Returns 1 when every character encodes to one Shift-JIS byte and 0 at the first character
    ''' that takes more; an empty string gives 1.
    ''' </summary>
    Function CheckAll1ByteOrNot(ByVal str As String) As Integer

        'ShiftJISの文字列を取得
        Dim sjisEnc As System.Text.Encoding = System.Text.Encoding.GetEncoding("shift_jis")

        For Each c As Char In str
            'Shift JISに変換したときのバイト数を取得
            Dim bs As Byte() = sjisEnc.GetBytes(c)
            If bs.Length > 1 Then
                Return (0)
            End If
        Next

        Return (1)
    End Function
    ''' <summary>
    ''' Passes straight through to ExpandStringFrom2ByteCode.
    ''' </summary>
    Private Function ExpandStringFromAsciiOr2ByteCode(strCode As String) As String
        Return (ExpandStringFrom2ByteCode(strCode))
    End Function

    ''' <summary>
    ''' Locks or unlocks the menus, the read button, the tabs and the port choice around a transfer.
    ''' </summary>
    Private Sub SetControl(val As Boolean)
        WriteToolStripMenuItem.Enabled = val
        FileToolStripMenuItem.Enabled = val
        btRead.Enabled = val
        TabControl1.Enabled = val
        cmbCom.Enabled = val
    End Sub

    ''' <summary>
    ''' Builds the address of a 32-byte channel record as four uppercase hex digits, padded with
    ''' leading zeros. Base &amp;H3800 and channel 2 give &amp;H3840, "3840".
    ''' </summary>
    Private Function MakeChAdr(baseAdr As Long, ch As Integer) As String
        Dim str As String = Hex(baseAdr + 32 * ch)
        While str.Length < 4
            str = "0" & str
        End While
        MakeChAdr = str

    End Function
    ''' <summary>
    ''' Builds the address of an 8-byte ID record. Base &amp;H1000 with id 199 gives &amp;H1000 +
    ''' 1592 = &amp;H1638, "1638".
    ''' </summary>
    Private Function MakeIDadr(baseAdr As Long, id As Integer) As String
        Dim str As String = Hex(baseAdr + 8 * id)
        While str.Length < 4
            str = "0" & str
        End While
        MakeIDadr = str

    End Function
    ''' <summary>
    ''' Reads the device. Each "AL~F&lt;addr&gt;R" request must return 128 digits and each "M"
    ''' request 512, and any empty or wrong-length reply jumps to the error message. The port is
    ''' closed and the controls unlocked on both the error path and the success path.
    ''' </summary>
    Private Sub btRead_Click(sender As Object, e As EventArgs) Handles btRead.Click
        SetControl(False)
        BAUD_RATE = BR_NML

        SendAL()
        ' A reply other than OK runs neither branch below and falls through to DISP_ERROR.
        If String.IsNullOrEmpty(strRx) = True Then
            GoTo DISP_ERROR
        End If
        If strRx <> "OK" Then

        Else
            pbar.Value = 0
            ' Progress uses 11 fixed steps, plus 97 channel-name reads and 400 ID reads when name
            ' editing is on: 508 in all, within 509. Without names the maximum is 12. Each step
            ' adds 2 and then takes 1 away, so the final +2 needs one unit of headroom.
            pbar.Maximum = 256 + 253
            If chkEnableNameEdit.Checked = False Then
                pbar.Maximum -= 97 + 200 + 200
            End If
            pbar.Visible = True

            pbar.Value += 2
            pbar.Value -= 1
            strRx = SioSendData("AL~F0000R", 1000)

            If String.IsNullOrEmpty(strRx) = True Then
                GoTo DISP_ERROR
            End If
            If strRx.Length = 128 Then
            Else
                GoTo DISP_ERROR
            End If

            pbar.Value += 2
            pbar.Value -= 1
            strSys = Mid(strRx, 1, 128)
            strRx = SioSendData("AL~F0100R", 1000)
            If String.IsNullOrEmpty(strRx) = True Then
                GoTo DISP_ERROR
            End If
            If strRx.Length = 128 Then
            Else
                GoTo DISP_ERROR
            End If
            pbar.Value += 2
            pbar.Value -= 1
            strSys2 = Mid(strRx, 1, 128)
            strRx = SioSendData("AL~F0180R", 1000)
            If String.IsNullOrEmpty(strRx) = True Then
                GoTo DISP_ERROR
            End If
            If strRx.Length = 128 Then
            Else
                GoTo DISP_ERROR
            End If
            pbar.Value += 2
            pbar.Value -= 1
            strSys22 = Mid(strRx, 1, 128)
            strRx = SioSendData("AL~F0440R", 1000)
            If String.IsNullOrEmpty(strRx) = True Then
                GoTo DISP_ERROR
            End If
            If strRx.Length = 128 Then
            Else
                GoTo DISP_ERROR
            End If
            pbar.Value += 2
            pbar.Value -= 1
            strLis = Mid(strRx, 1, 128)
            ' strSysAll is rebuilt as soon as the three blocks arrive, so that ExpandSettings
            ' reads fresh data.
            strSysAll = strSys & strSys2 & strLis
            strRx = SioSendData("AL~F0206R", 1000)
            If String.IsNullOrEmpty(strRx) = True Then
                GoTo DISP_ERROR
            End If
            If strRx.Length = 128 Then
            Else
                GoTo DISP_ERROR
            End If
            pbar.Value += 2
            pbar.Value -= 1
            ' Only the first byte of this block is kept; it carries the extended-mode flag.
            strExtSetmode = Mid(strRx, 1, 2)
            ' Must run before ExpandUcScrPow, because ExpandSettings can call RefreshControls,
            ' which resets the channel grid.
            ExpandSettings()

            Dim i, k, l As Integer
            Dim mState As String
            Dim msg As String
            strRx = SioSendData("AL~F0D80R", 1000)
            If String.IsNullOrEmpty(strRx) = True Then
                GoTo DISP_ERROR
            End If
            If strRx.Length = 128 Then
            Else
                GoTo DISP_ERROR
            End If
            pbar.Value += 2
            pbar.Value -= 1
            ' The 128 digits decode to at most 32 characters, stopping at the first 0000 or FFFF
            ' word.
            txtOpening.Text = ExpandStringFromAsciiOr2ByteCode(strRx)
            strRx = SioSendData("AL~F0900M", 1000)
            If String.IsNullOrEmpty(strRx) = True Then
                GoTo DISP_ERROR
            End If
            If strRx.Length = 512 Then
            Else
                GoTo DISP_ERROR
            End If
            pbar.Value += 2
            pbar.Value -= 1
            ' The 512-digit reply holds four messages of 128 digits each.
            For i = 0 To 3
                strSMS(i) = Mid(strRx, 1 + 128 * i, 128)
                txtSMS(i).Text = ExpandStringFrom2ByteCode(strSMS(i))
            Next
            strRx = SioSendData("AL~F0800M", 1000)
            If strRx.Length <> 512 Then GoTo DISP_ERROR
            pbar.Value += 2
            pbar.Value -= 1
            ' The 97 keys of 4 digits each use the first 388 digits.
            ExpandScrCodeData(strRx)
            mState = SioSendData("AL~F0500M", 1000)
            If mState.Length <> 512 Then GoTo DISP_ERROR
            pbar.Value += 2
            pbar.Value -= 1
            strRx = SioSendData("AL~F0600M", 1000)
            If strRx.Length <> 512 Then GoTo DISP_ERROR
            pbar.Value += 2
            pbar.Value -= 1
            ' 97 four-byte records take 388 bytes. The 0x500 M read is checked for 512 digits, so
            ' the 0x600 read continues where the 0x500 one ends.
            strUcScrPow = mState & strRx
            ExpandUcScrPow()

            If chkEnableNameEdit.Checked Then
                For k = 1 To CH_351E_MAX
                    ' Channel k's name record starts at &H3800 + 16(k-1), so channel 97 is at
                    ' &H3E00. Only the first 32 digits, which hold 8 characters, are kept.
                    l = &H3800 + 16 * (k - 1)
                    msg = "AL~F" & l.ToString("X4") & "R"
                    strRx = SioSendData(msg, 500)
                    If strRx.Length <> 128 Then GoTo DISP_ERROR

                    strRx = Mid(strRx, 1, 32)
                    dgv(cellPosi.name, k - 1).Value = ExpandStringFromAsciiOr2ByteCode(strRx)

                    pbar.Value += 2
                    pbar.Value -= 1
                Next
                For i = 1 To 200
                    mState = SioSendData("AL~F" & MakeIDadr(&H1000, i - 1) & "R", 500)
                    If mState.Length <> 128 Then GoTo DISP_ERROR
                    pbar.Value += 2
                    pbar.Value -= 1

                    strRx = SioSendData("AL~F" & MakeIDadr(&H3000, i - 1) & "R", 500)
                    If strRx.Length <> 128 Then GoTo DISP_ERROR
                    pbar.Value += 2
                    pbar.Value -= 1
                    ' An ID name is split across two regions with the same 8-byte stride. The
                    ' first 16 digits come from &H1000 and the next 16 from &H3000, giving 8
                    ' characters.
                    strID(i) = Mid(mState, 1, 16) & Mid(strRx, 1, 16)
                    dgv2.Item(0, i - 1).Value = ExpandStringFrom2ByteCode(strID(i))
                Next
            End If
            ' Snaps the bar to full.
            pbar.Maximum = pbar.Value
            ' A device read clears the file name from the title.
            TITLE_FILE_NAME = ""
            SetTitleBar()
            GoTo FINISHED

        End If
DISP_ERROR:
        MsgBox("ERROR")
FINISHED:
        SioClose()
        pbar.Visible = False
        SetControl(True)

    End Sub

    ''' <summary>
    ''' Writes the device. The four system blocks are read back first, so bytes not covered by the
    ''' table keep their device values; MakeSettings then overlays the selections. Every block is
    ''' sent with "W" and must be answered "OK".
    ''' </summary>
    Private Sub btWrite_Click(sender As Object, e As EventArgs) Handles btWrite.Click, WriteALLDataToolStripMenuItem.Click
        SetControl(False)
        BAUD_RATE = BR_NML

        SendAL()
        If String.IsNullOrEmpty(strRx) = True Then
            GoTo DISP_ERROR
        End If
        If strRx <> "OK" Then

        Else
            Dim i As Integer
            Dim fromAdr As Long
            Dim msg As String
            Dim strCmd As String
            SetTitleBar()
            pbar.Value = 0
            ' 26 fixed steps. With names, 97 channel names, 400 ID writes and one marker write
            ' make 524, within 525; without names the maximum drops to 27.
            pbar.Maximum = 525
            If chkEnableNameEdit.Checked = False Then
                pbar.Maximum -= 97 + 200 + 200 + 1
            End If
            pbar.Visible = True

            pbar.Value += 2
            pbar.Value -= 1
            strRx = SioSendData("AL~F0000R", 1000)
            If String.IsNullOrEmpty(strRx) = True Then
                GoTo DISP_ERROR
            End If
            If strRx.Length = 128 Then
            Else
                GoTo DISP_ERROR
            End If

            pbar.Value += 2
            pbar.Value -= 1
            strSys = Mid(strRx, 1, 128)
            strRx = SioSendData("AL~F0100R", 1000)
            If String.IsNullOrEmpty(strRx) = True Then
                GoTo DISP_ERROR
            End If
            If strRx.Length = 128 Then
            Else
                GoTo DISP_ERROR
            End If
            pbar.Value += 2
            pbar.Value -= 1
            strSys2 = Mid(strRx, 1, 128)
            strRx = SioSendData("AL~F0180R", 1000)
            If String.IsNullOrEmpty(strRx) = True Then
                GoTo DISP_ERROR
            End If
            If strRx.Length = 128 Then
            Else
                GoTo DISP_ERROR
            End If
            pbar.Value += 2
            pbar.Value -= 1
            strSys22 = Mid(strRx, 1, 128)
            strRx = SioSendData("AL~F0440R", 1000)
            If String.IsNullOrEmpty(strRx) = True Then
                GoTo DISP_ERROR
            End If
            If strRx.Length = 128 Then
            Else
                GoTo DISP_ERROR
            End If
            pbar.Value += 2
            pbar.Value -= 1
            strLis = Mid(strRx, 1, 128)
            strSysAll = strSys & strSys2 & strLis

            ' Rewrites strSys, strSys2, strLis and strExtSetmode from the controls, and patches
            ' the ID words into strSys22 in place.
            MakeSettings()
            If SioSendData("AL~F0000W" & strSys, 500) <> "OK" Then
                GoTo DISP_ERROR
            End If
            pbar.Value += 2
            pbar.Value -= 1

            If SioSendData("AL~F0100W" & strSys2, 500) <> "OK" Then
                GoTo DISP_ERROR
            End If
            pbar.Value += 2
            pbar.Value -= 1

            If SioSendData("AL~F0440W" & strLis, 500) <> "OK" Then
                GoTo DISP_ERROR
            End If
            pbar.Value += 2
            pbar.Value -= 1

            If SioSendData("AL~F0180W" & strSys22, 500) <> "OK" Then
                GoTo DISP_ERROR
            End If
            pbar.Value += 2
            pbar.Value -= 1

            If SioSendData("AL~F0206W" & strExtSetmode, 500) <> "OK" Then
                GoTo DISP_ERROR
            End If
            pbar.Value += 2
            pbar.Value -= 1

            If SioSendData("AL~F0D80W" & MakeAsciiOr2ByteCodeFromString(txtOpening.Text, 128), 500) <> "OK" Then
                GoTo DISP_ERROR
            End If
            pbar.Value += 2
            pbar.Value -= 1

            For i = 0 To 3
                ' Hex(i*4) places the messages 64 bytes apart, at 0900, 0940, 0980 and 09C0.
                If SioSendData("AL~F09" & Hex(i * 4) & "0W" & Make2ByteCodeFromString(txtSMS(i).Text, 128), 500) <> "OK" Then
                    GoTo DISP_ERROR
                End If
                pbar.Value += 2
                pbar.Value -= 1
            Next

            ' The 388 digits go out in four writes to 0800, 0840, 0880 and 08C0; the last write
            ' carries the remaining 4 digits.
            msg = MakeScrCodeData()
            For i = 0 To 3
                fromAdr = (&H800 + 0 + i * (16 * 4))
                If SioSendData("AL~F" & fromAdr.ToString("X4") & "W" & Mid(msg, 1, 128), 500) <> "OK" Then
                    GoTo DISP_ERROR
                End If
                msg = Mid(msg, 129)
                pbar.Value += 2
                pbar.Value -= 1
            Next

            ' The 776 digits go out in seven writes from 0500 to 0680: six of 128 digits and a
            ' last one of 8.
            msg = MakeUcScrPowData()
            For i = 0 To 6
                fromAdr = (&H500 + 0 + i * (16 * 4))
                If SioSendData("AL~F" & fromAdr.ToString("X4") & "W" & Mid(msg, 1, 128), 500) <> "OK" Then
                    GoTo DISP_ERROR
                End If
                msg = Mid(msg, 129)
                pbar.Value += 2
                pbar.Value -= 1
            Next
            If chkEnableNameEdit.Checked Then
                For i = 1 To CH_351E_MAX
                    fromAdr = &H3800 + 16 * (i - 1)
                    ' 32 digits hold 8 characters; longer names are cut.
                    msg = MakeAsciiOr2ByteCodeFromString(dgv(cellPosi.name, i - 1).Value, 32)

                    strCmd = "AL~F" & fromAdr.ToString("X4") & "W" & Mid(msg, 1, 32)
                    If SioSendData(strCmd, 500) <> "OK" Then
                        GoTo DISP_ERROR
                    End If

                    pbar.Value += 2
                    pbar.Value -= 1
                Next
                Dim used_id As Integer = 0
                For i = 1 To 200
                    ' The first four characters go to the &H1000 region and the fifth to eighth to
                    ' the &H3000 region, matching the read.
                    If SioSendData("AL~F" & MakeIDadr(&H1000, i - 1) & "W" & Make2ByteCodeFromString(dgv2.Item(0, i - 1).Value, 16), 500) <> "OK" Then
                        GoTo DISP_ERROR
                    End If
                    pbar.Value += 2
                    pbar.Value -= 1

                    If SioSendData("AL~F" & MakeIDadr(&H3000, i - 1) & "W" & Make2ByteCodeFromString(Mid(dgv2.Item(0, i - 1).Value, 5), 16), 500) <> "OK" Then
                        GoTo DISP_ERROR
                    End If
                    pbar.Value += 2
                    pbar.Value -= 1
                    If dgv2.Item(0, i - 1).Value <> "" Then
                        used_id = 1
                    End If
                Next
                ' Writes a marker word at &H3FF0 whose value depends on whether any ID name is
                ' non-empty.
                If used_id Then
                    If SioSendData("AL~F3FF0WA55A", 1000) <> "OK" Then
                        GoTo DISP_ERROR
                    End If
                Else
                    If SioSendData("AL~F3FF0W0000", 1000) <> "OK" Then
                        GoTo DISP_ERROR
                    End If
                End If
                pbar.Value += 2
                pbar.Value -= 1
            End If

            pbar.Maximum = pbar.Value
            ' The reply to the reset command is not checked.
            If SioSendData("AL~RESET", 200) <> "OK" Then
            End If
            GoTo FINISHED

        End If

DISP_ERROR:
        MsgBox("ERROR")
FINISHED:
        SioClose()
        pbar.Visible = False
        SetControl(True)
    End Sub

    ''' <summary>
    ''' Turns the raw strings into combo selections. Rows with a real offset go through
    ''' ExpandSettingsSub. Rows at offset 999, plus the dual and power-mode rows, are handled by
    ''' their titles.
    ''' </summary>
    Private Sub ExpandSettings()
        Dim i As Integer

        For i = 0 To arSettingItemsList.GetLength(0) - 1
            If arSettingItemsList(i, DIM_POS_SYS_OFFSET) < 999 Then
                ExpandSettingsSub(i, arSettingItemsList(i, DIM_POS_SYS_OFFSET))
            End If

            If arSettingItemsList(i, DIM_POS_TITLE) = TITLE_STRING_NOW_CH Then
                ' When byte 47 of strSysAll (digits 95-96) is "01", the dual entry is shown
                ' instead of the channel taken from offset 9.
                If Mid(strSysAll, 95, 2) = "01" Then
                    cmbSettings(i).SelectedItem = STR_DUAL
                End If
            End If
            If arSettingItemsList(i, DIM_POS_TITLE) = TITLE_STRING_MY_ID Then
                Dim num As Integer

                ' Reads word 3 of strSys22, low byte first. "2A00" in digits 13-16 gives &H002A =
                ' 42, which selects index 41, "042". Values over 999 fall back to ID 1.
                num = "&H" & Mid(strSys22, 15, 2) & Mid(strSys22, 13, 2)
                If (num > 999) Then
                    num = 1
                End If
                cmbSettings(i).SelectedIndex = num - 1
            End If
            If arSettingItemsList(i, DIM_POS_TITLE) = TITLE_STRING_YOUR_ID Then
                Dim num As Integer

                num = "&H" & Mid(strSys22, 19, 2) & Mid(strSys22, 17, 2)
                If (num > 999) Then
                    num = 1
                End If
                cmbSettings(i).SelectedIndex = num - 1
            End If

            If arSettingItemsList(i, DIM_POS_TITLE) = TITLE_STRING_DUAL_SPEED Then
                Dim num As Integer

                ' Byte 57 holds 50 + 10i, so 70 gives (70-50)/10 = 2, index 2. The division yields
                ' a Double, which is rounded when stored in num.
                num = "&H" & Mid(strSysAll, 115, 2)
                num = (num - 50) / 10
                cmbSettings(i).SelectedIndex = num
            End If
            If arSettingItemsList(i, DIM_POS_TITLE) = TITLE_STRING_EXT_SETMODE Then
                If strExtSetmode = "01" Then
                    cmbSettings(i).SelectedIndex = 1
                Else
                    cmbSettings(i).SelectedIndex = 0
                End If
            End If
            ' ExpandSettingsSub has already set the power-mode row from offset 34. This mirrors it
            ' into chkPOWall with the guard at 0, so the checkbox handler does not respond.
            If arSettingItemsList(i, DIM_POS_TITLE) = TITLE_STRING_POW_SEPARATE Then
                intControlPutDone = 0
                If cmbSettings(i).SelectedIndex = 1 Then
                    chkPOWall.Checked = False
                Else
                    chkPOWall.Checked = True
                End If
                intControlPutDone = 1
            End If
            ' Mirrors the extended mode into chkExtSetmode and refreshes so that rows with flag 4
            ' follow it. The refresh also resets the channel grid.
            If arSettingItemsList(i, DIM_POS_TITLE) = TITLE_STRING_EXT_SETMODE Then
                intControlPutDone = 0
                If cmbSettings(i).SelectedIndex = 1 Then
                    chkExtSetmode.Checked = True
                Else
                    chkExtSetmode.Checked = False
                End If
                RefreshControls()
                intControlPutDone = 1
            End If
        Next
    End Sub
    ''' <summary>
    ''' Reads the byte at offset ofs from strSysAll and its minimum from strMinAll, and selects
    ''' index raw minus minimum; raw 05 with minimum 01 selects index 4. A raw value below the
    ''' minimum leaves the selection as it was. An index past the end of the list makes
    ''' SelectedIndex throw.
    ''' </summary>
    Private Sub ExpandSettingsSub(item As Integer, ofs As Integer)
        Dim num As Integer
        Dim min As Integer

        num = "&H" & Mid(strSysAll, ofs * 2 + 1, 2)
        min = "&H" & Mid(strMinAll, ofs * 2 + 1, 2)
        If num < min Then
            Return
        End If
        cmbSettings(item).SelectedIndex = num - min
    End Sub
    ''' <summary>
    ''' Inverse of ExpandSettings. Writes each selection back into strSysAll, strSys22 and
    ''' strExtSetmode, then splits strSysAll into its three 128-digit blocks and returns it for the
    ''' file.
    ''' </summary>
    Private Function MakeSettings() As String
        Dim i As Integer
        Dim num As Integer
        For i = 0 To arSettingItemsList.GetLength(0) - 1
            If arSettingItemsList(i, DIM_POS_SYS_OFFSET) < 999 Then
                ' Only combo boxes tagged True are written. Disabled boxes are still written,
                ' because the flags change Enabled, not Tag.
                If cmbSettings(i).Tag = True Then
                    MakeSettingsSub(i, arSettingItemsList(i, DIM_POS_SYS_OFFSET))
                End If
            End If

            If (arSettingItemsList(i, DIM_POS_TITLE) = TITLE_STRING_NOW_CH) Then
                If cmbSettings(i).SelectedItem = STR_DUAL Then
                    Mid(strSysAll, 95, 2) = "01"
                Else
                    Mid(strSysAll, 95, 2) = "00"
                End If
            End If
            If arSettingItemsList(i, DIM_POS_TITLE) = TITLE_STRING_MY_ID Then
                MakeSettingsSubForID(i, 3)
            End If
            If arSettingItemsList(i, DIM_POS_TITLE) = TITLE_STRING_YOUR_ID Then
                MakeSettingsSubForID(i, 4)
            End If

            If (arSettingItemsList(i, DIM_POS_TITLE) = TITLE_STRING_DUAL_SPEED) Then
                Dim strTemp As String
                num = cmbSettings(i).SelectedIndex
                ' Index 2 gives 70, stored as "46"; this is the inverse of the step in
                ' ExpandSettings.
                num = num * 10 + 50
                strTemp = num.ToString("X2")
                Mid(strSysAll, 115, 2) = strTemp
            End If
            If arSettingItemsList(i, DIM_POS_TITLE) = TITLE_STRING_EXT_SETMODE Then
                If cmbSettings(i).SelectedIndex = 1 Then
                    strExtSetmode = "01"
                Else
                    strExtSetmode = "00"
                End If
            End If
        Next
        ' Keeps the three block strings in step with strSysAll before btWrite_Click sends them.
        strSys = Mid(strSysAll, 1, 128)
        strSys2 = Mid(strSysAll, 128 + 1, 128)
        strLis = Mid(strSysAll, 128 * 1 + 128 + 1, 128)

        Return (strSysAll)

    End Function
    ''' <summary>
    ''' Stores index plus minimum as two hex digits; index 4 with minimum 01 writes "05".
    ''' </summary>
    Private Sub MakeSettingsSub(item As Integer, ofs As Integer)
        Dim i As Integer
        Dim num As Integer
        Dim str As String
        num = "&H" & Mid(strMinAll, ofs * 2 + 1, 2)
        i = cmbSettings(item).SelectedIndex + num
        str = i.ToString("X2")
        Mid(strSysAll, ofs * 2 + 1, 2) = str
    End Sub
    ''' <summary>
    ''' Stores index+1 as a 16-bit word, low byte first, at word ofs of strSys22. Index 41 gives 42,
    ''' "002A", which is written as "2A00" at digits 13-16 when ofs is 3.
    ''' </summary>
    Private Sub MakeSettingsSubForID(item As Integer, ofs As Integer)
        Dim i As Integer
        Dim str As String
        i = cmbSettings(item).SelectedIndex + 1
        str = i.ToString("X4")
        str = Mid(str, 3, 2) & Mid(str, 1, 2)
        Mid(strSys22, ofs * 4 + 1, 4) = str
    End Sub
    ''' <summary>
    ''' Encodes text as four hex digits per character, low byte first, using the character code that
    ''' Asc returns in the current ANSI code page. It then pads with "0" and cuts to dest_len. "A"
    ''' is 65, "0041", stored as "4100", so 128 digits hold 32 characters and 16 digits hold 4.
    ''' </summary>
    Private Function Make2ByteCodeFromString(ByVal strInputText As String, ByVal dest_len As Integer) As String
        Dim strTemp As String
        Dim strCode As String
        Dim intChar As Integer
        strCode = ""

        ' Stops once dest_len digits are built, so characters past the field's capacity are never
        ' encoded.
        While Len(strInputText) > 0 AndAlso Len(strCode) < dest_len
            strTemp = Mid(strInputText, 1, 1)
            intChar = Asc(strTemp)
            strTemp = Hex(intChar)
            While Len(strTemp) < 4
                strTemp = "0" & strTemp
            End While

            ' When Asc returns a negative value, Hex yields eight digits. Keeping the last four
            ' keeps the low 16 bits.
            strTemp = Mid(strTemp, Len(strTemp) - 3, 4)
            strTemp = Mid(strTemp, 3, 2) & Mid(strTemp, 1, 2)
            strCode = strCode & strTemp
            strInputText = Mid(strInputText, 2)
        End While
        ' The zero padding forms 0000 words, which end decoding in ExpandStringFrom2ByteCode.
        While Len(strCode) < dest_len
            strCode = strCode & "0"
        End While

        Return (Mid(strCode, 1, dest_len))
    End Function

    ''' <summary>
    ''' Decodes four-digit little-endian words back into characters with Chr, so "4100" gives "A".
    ''' It stops at the end of the input or at a 0000 or FFFF word.
    ''' </summary>
    Private Function ExpandStringFrom2ByteCode(ByVal strInputText As String) As String
        Dim strTemp As String
        Dim strCode As String
        Dim intChar As Integer
        strCode = ""

        While Len(strInputText) > 0
            strTemp = "&H" & Mid(strInputText, 3, 2) & Mid(strInputText, 1, 2)
            If strTemp = "&H0000" Then
                Exit While
            End If
            If strTemp = "&HFFFF" Then
                Exit While
            End If
            intChar = Val(strTemp)
            strCode = strCode & Chr(intChar)
            strInputText = Mid(strInputText, 5)
        End While
        Return (strCode)
    End Function

    ''' <summary>
    ''' Walks a string of bytes. Lead bytes 81-9F and E0-EF take the next byte as one double-byte
    ''' code; other bytes are kept only when printable (20-7E or A1-DF) and dropped otherwise. So
    ''' "82A041" yields code 82A0 and then "A".
    ''' </summary>
    Private Function ExpandHex2characters(ByVal hexData As String) As String
        Dim strWork As String = hexData, strRet As String, ch As Integer = 0
        strRet = ""
        While Not (strWork = "")
            ch = Val("&H" & Mid(strWork, 1, 2))
            If (ch >= &H81 AndAlso ch <= &H9F) OrElse (ch >= &HE0 AndAlso ch <= &HEF) Then
                ch = Val("&H" & Mid(strWork, 1, 2) & Mid(strWork, 3, 2))
                strWork = Mid(strWork, 5)
                strRet = strRet & Chr(ch)
            Else
                strWork = Mid(strWork, 3)
                If (ch >= &H20 AndAlso ch <= &H7E) OrElse (ch >= &HA1 AndAlso ch <= &HDF) Then
                    strRet = strRet & Chr(ch)
                End If
            End If
        End While
        Return strRet
    End Function

    Private Sub ExpandCh(ch As Integer)
    End Sub

    ''' <summary>
    ''' Splits strUcScrPow into 8-digit channel records; "01000503" gives user code 1 ("001"),
    ''' scramble index 5 ("ID 5") and power 3 ("5W"). Out-of-range values leave the cell unchanged.
    ''' Channel 15 always shows off for user code and scramble index, and sky channels always show
    ''' the first power entry.
    ''' </summary>
    Private Sub ExpandUcScrPow()
        Dim i As Integer
        Dim str As String
        Dim num As Integer
        Dim work As String

        work = strUcScrPow
        For i = 1 To CH_351E_MAX
            str = Mid(work, 3, 2) & Mid(work, 1, 2)
            num = Val("&H" & str)
            If num < 0 Then
            Else
                If num > 511 Then
                Else
                    If (i = 15) Then
                        num = 0
                    End If
                    dgv(cellPosi.uc, i - 1).Value = strUC(num)
                End If
            End If
            work = Mid(work, 5)
            str = Mid(work, 1, 2)
            num = Val("&H" & str)
            If num < 0 Then
            Else
                If num > (97) Then
                Else
                    If (i = 15) Then
                        num = 0
                    End If
                    dgv(cellPosi.scrIndex, i - 1).Value = strScrIndex(num)
                End If
            End If
            work = Mid(work, 3)
            str = Mid(work, 1, 2)
            num = Val("&H" & str)
            If num < 0 Then
            Else
                If num > 3 Then
                Else
                    If i >= CH_351E_SKY_MIN Then
                        num = 0
                    End If
                    dgv(cellPosi.pow, i - 1).Value = strPow(num)
                End If
            End If
            work = Mid(work, 3)
        Next
    End Sub

    '  -----設定書き込みの時、コントロールからのデータを作成するサブ関数　-----
    Private Function MakeUcScrPowData() As String
        ' Inverse of ExpandUcScrPow: looks up each cell's text in strUC, strScrIndex and strPow
        ' and emits the matching index. Each cell must hold one of those texts so that every
        ' channel adds exactly 8 digits, 776 in all.
        Dim i As Integer
        Dim j As Integer
        Dim str As String
        MakeUcScrPowData = ""
        For i = 1 To CH_351E_MAX
            For j = 0 To strUC.Length - 1
                If dgv(cellPosi.uc, i - 1).Value = strUC(j) Then
                    str = j.ToString("X4")
                    str = Mid(str, 3, 2) & Mid(str, 1, 2)
                    MakeUcScrPowData = MakeUcScrPowData & str
                    Exit For
                End If
            Next
            For j = 0 To strScrIndex.Length - 1
                If dgv(cellPosi.scrIndex, i - 1).Value = strScrIndex(j) Then
                    str = j.ToString("X2")
                    MakeUcScrPowData = MakeUcScrPowData & str
                    Exit For
                End If
            Next
            For j = 0 To strPow.Length - 1
                If dgv(cellPosi.pow, i - 1).Value = strPow(j) Then
                    str = j.ToString("X2")
                    MakeUcScrPowData = MakeUcScrPowData & str
                    Exit For
                End If
            Next
        Next
    End Function
    Private Function MakeScrCodeData() As String

        ' Turns each key cell into a 16-bit word, low byte first; 775 is &H0307, written "0703".
        ' The 97 keys give 388 digits.
        Dim str As String
        Dim long_data As Long
        Dim i As Integer
        MakeScrCodeData = ""

        For i = 1 To 97
            long_data = Val(dgvScr(0, i - 1).Value)
            str = long_data.ToString("X4")
            MakeScrCodeData = MakeScrCodeData & Mid(str, 3, 2) & Mid(str, 1, 2)
        Next
    End Function
    Private Sub ExpandScrCodeData(strInputText As String)

        ' Reads up to 97 words, low byte first. Zero and anything above 32767 show as "0", and
        ' reading stops early when the input runs out.
        Dim str As String
        Dim long_data As Long
        Dim i As Integer
        For i = 1 To 97
            str = "&H" & Mid(strInputText, 3, 2) & Mid(strInputText, 1, 2)
            long_data = Val(str)
            If (long_data = 0) OrElse (long_data > 32767) Then
                dgvScr(0, i - 1).Value = "0"
            Else
                dgvScr(0, i - 1).Value = long_data
            End If
            strInputText = Mid(strInputText, 5)
            If strInputText = "" Then
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns the chosen path, or an empty string when the dialog is cancelled; callers test for
    ''' empty.
    ''' </summary>
    Private Function SelectOpenFile(filter As String) As String
        Dim ofd As New OpenFileDialog()
        Dim selectedFileName As String = ""
        If Not (String.IsNullOrEmpty(filter)) Then
            ofd.Filter = filter
        End If
        ofd.FilterIndex = 0
        '．．．．．．前回のフォルダを表示
        ofd.RestoreDirectory = True
        ofd.CheckFileExists = False
        'ユーザーが存在しないパスを指定したら警告を表示する
        ofd.CheckPathExists = True

        If ofd.ShowDialog() = DialogResult.OK Then
            selectedFileName = ofd.FileName
        End If
        Return selectedFileName
    End Function
    Private Function SelectSaveFile(filter As String) As String
        Dim ofd As New SaveFileDialog()
        Dim selectedFileName As String = ""

        ' While the serial controls are visible, the default name is the receipt number, followed
        ' by the serial in brackets when one is entered, as in "R1(S2)".
        If txtSER.Visible Then
            ofd.FileName = txtReceiptNo.Text
            If txtSER.Text = "" Then
            Else
                ofd.FileName = ofd.FileName & "(" & txtSER.Text & ")"
            End If
        End If

        If Not (String.IsNullOrEmpty(filter)) Then
            ofd.Filter = filter
        End If
        ofd.FilterIndex = 0
        '．．．．．．前回のフォルダを表示
        ofd.RestoreDirectory = True
        ofd.CheckFileExists = False
        'ユーザーが存在しないパスを指定したら警告を表示する
        ofd.CheckPathExists = True

        If ofd.ShowDialog() = DialogResult.OK Then
            selectedFileName = ofd.FileName
        End If
        Return selectedFileName
    End Function
    ''' <summary>
    ''' Loads a saved file line by line. Each line splits at its first colon into a key and a value;
    ''' known keys are decoded into state and controls, and others such as START and END are
    ''' skipped. Lines take effect in file order. A SETTINGS line refreshes the controls, which
    ''' resets the channel grid, so the UC_SCR_POW line must come after it.
    ''' </summary>
    Private Sub OpenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenToolStripMenuItem.Click
        Dim data() As String
        Dim encoding As System.Text.Encoding = System.Text.Encoding.GetEncoding("shift_jis")
        Dim strFileName As String = ""

        strFileName = SelectOpenFile("D5E files(*.D5E)|*.D5E")
        If String.IsNullOrEmpty(strFileName) = True Then
            Exit Sub
        End If

        Dim i, ch As Integer
        Try
            Dim csvData As String() = IO.File.ReadAllLines(strFileName, encoding)
            For i = 0 To csvData.Length - 1
                ' A matching key with no colon has no data(1). The resulting exception goes to the
                ' Catch, and the lines before it stay applied.
                data = Split(csvData(i), ":", 2)
                If (System.Text.RegularExpressions.Regex.IsMatch(data(0), "^CH_NAME_\d\d$")) Then
                    ' "CH_NAME_05" gives 5, which fills row 4.
                    ch = Val(System.Text.RegularExpressions.Regex.Replace(data(0), "CH_NAME_", ""))
                    If ch < 1 OrElse ch > CH_351E_MAX Then
                    Else
                        dgv(cellPosi.name, ch - 1).Value = ExpandStringFromAsciiOr2ByteCode(data(1))
                    End If
                ElseIf (System.Text.RegularExpressions.Regex.IsMatch(data(0), "^SETTINGS$")) Then
                    ' Replaces strSysAll whole. strSys, strSys2 and strLis keep their old contents
                    ' until MakeSettings splits strSysAll again.
                    strSysAll = data(1)
                    ExpandSettings()
                ElseIf (System.Text.RegularExpressions.Regex.IsMatch(data(0), "^SETTINGS22$")) Then
                    strSys22 = data(1)
                    ExpandSettings()
                ElseIf (System.Text.RegularExpressions.Regex.IsMatch(data(0), "^EXT_SETMODE$")) Then
                    strExtSetmode = data(1)
                    ExpandSettings()
                ElseIf (System.Text.RegularExpressions.Regex.IsMatch(data(0), "^OPENING$")) Then
                    txtOpening.Text = ExpandStringFromAsciiOr2ByteCode(data(1))
                ElseIf (System.Text.RegularExpressions.Regex.IsMatch(data(0), "^SMS[0123]$")) Then
                    ch = Val(System.Text.RegularExpressions.Regex.Replace(data(0), "SMS", ""))
                    txtSMS(ch).Text = ExpandStringFrom2ByteCode(data(1))
                ElseIf (System.Text.RegularExpressions.Regex.IsMatch(data(0), "^ID_NAME_[012][0-9][0-9]$")) Then
                    ch = Val(System.Text.RegularExpressions.Regex.Replace(data(0), "ID_NAME_", ""))
                    ' The pattern allows 000 to 299, but only IDs 1 to 200 have rows.
                    If ch < 1 OrElse ch > 200 Then
                    Else
                        dgv2(0, ch - 1).Value = ExpandStringFrom2ByteCode(data(1))
                    End If
                ElseIf (System.Text.RegularExpressions.Regex.IsMatch(data(0), "^UC_SCR_POW$")) Then
                    strUcScrPow = data(1)
                    ExpandUcScrPow()
                ElseIf (System.Text.RegularExpressions.Regex.IsMatch(data(0), "^SCR_CODE$")) Then
                    ExpandScrCodeData(data(1))
                ElseIf (System.Text.RegularExpressions.Regex.IsMatch(data(0), "^CSM$")) Then
                    txtCSM.Text = data(1)
                ElseIf (System.Text.RegularExpressions.Regex.IsMatch(data(0), "^SER$")) Then
                    txtSER.Text = data(1)
                ElseIf (System.Text.RegularExpressions.Regex.IsMatch(data(0), "^VER$")) Then
                    txtVer.Text = data(1)
                ElseIf (System.Text.RegularExpressions.Regex.IsMatch(data(0), "^RECEIPT_NO$")) Then
                    txtReceiptNo.Text = data(1)
                ElseIf (System.Text.RegularExpressions.Regex.IsMatch(data(0), "^DSP_VER$")) Then
                    txtDSP.Text = data(1)
                End If
            Next
            TITLE_FILE_NAME = " [" & strFileName & "]"
            SetTitleBar()
        Catch ex As Exception
            'ここでは例外の種類ごとに処理を変えたい場合に記述する。
            MessageBox.Show(Err.Description, "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' Writes the file in a fixed order: START, SETTINGS, SETTINGS22, EXT_SETMODE, OPENING, the
    ''' four SMS lines, the 97 channel names, UC_SCR_POW, SCR_CODE, the 200 ID names, the visible
    ''' serial fields, then END. OpenToolStripMenuItem_Click relies on SETTINGS coming before
    ''' UC_SCR_POW.
    ''' </summary>
    Private Sub SaveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveToolStripMenuItem.Click
        Dim i As Integer
        Dim str As String, strTemp As String
        Dim encoding As System.Text.Encoding = System.Text.Encoding.GetEncoding("shift_jis")

        Dim strFileName As String = ""
        strFileName = SelectSaveFile("D5E files(*.D5E)|*.D5E")
        If String.IsNullOrEmpty(strFileName) = True Then
            Exit Sub
        End If

        System.IO.File.WriteAllText(strFileName, "START:DP50EH" & vbCrLf, encoding)
        ' MakeSettings runs first, so strSys22 and strExtSetmode on the next lines already hold
        ' the current selections.
        System.IO.File.AppendAllText(strFileName, "SETTINGS:" & MakeSettings() & vbCrLf, encoding)
        System.IO.File.AppendAllText(strFileName, "SETTINGS22:" & strSys22 & vbCrLf, encoding)
        System.IO.File.AppendAllText(strFileName, "EXT_SETMODE:" & strExtSetmode & vbCrLf, encoding)
        System.IO.File.AppendAllText(strFileName, "OPENING:" & MakeAsciiOr2ByteCodeFromString(txtOpening.Text, 128) & vbCrLf, encoding)
        For i = 0 To 3
            System.IO.File.AppendAllText(strFileName, "SMS" & i & ":" & Make2ByteCodeFromString(txtSMS(i).Text, 128) & vbCrLf, encoding)
        Next
        For i = 1 To CH_351E_MAX
            System.IO.File.AppendAllText(strFileName, "CH_NAME_" & Format(i, "00") & ":" & MakeAsciiOr2ByteCodeFromString(dgv(cellPosi.name, i - 1).Value, 32) & vbCrLf, encoding)
        Next
        System.IO.File.AppendAllText(strFileName, "UC_SCR_POW:" & MakeUcScrPowData() & vbCrLf, encoding)
        System.IO.File.AppendAllText(strFileName, "SCR_CODE:" & MakeScrCodeData() & vbCrLf, encoding)

        For i = 1 To 200
            ' The two 16-digit halves match the two device regions, so each line holds 32 digits,
            ' like strID.
            str = Make2ByteCodeFromString(dgv2(0, i - 1).Value, 16)
            strTemp = Make2ByteCodeFromString(Mid(dgv2(0, i - 1).Value, 5), 16)

            System.IO.File.AppendAllText(strFileName, "ID_NAME_" & Format(i, "000") & ":" & str & strTemp & vbCrLf, encoding)
        Next
        If txtCSM.Visible Then System.IO.File.AppendAllText(strFileName, "CSM:" & txtCSM.Text & vbCrLf, encoding)
        If txtSER.Visible Then System.IO.File.AppendAllText(strFileName, "SER:" & txtSER.Text & vbCrLf, encoding)
        If txtVer.Visible Then System.IO.File.AppendAllText(strFileName, "VER:" & txtVer.Text & vbCrLf, encoding)
        If txtReceiptNo.Visible Then System.IO.File.AppendAllText(strFileName, "RECEIPT_NO:" & txtReceiptNo.Text & vbCrLf, encoding)
        System.IO.File.AppendAllText(strFileName, "END:" & vbCrLf, encoding)
        TITLE_FILE_NAME = " [" & strFileName & "]"
        SetTitleBar()
    End Sub
    Private Sub TabControl1_Selecting(sender As Object, e As TabControlCancelEventArgs) Handles TabControl1.Selecting
        TabControl1.Focus()
    End Sub

    Private Sub cmbCom_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbCom.SelectedIndexChanged
        COMM = cmbCom.SelectedItem
    End Sub
    Private Sub bt00_Click(sender As Object, e As EventArgs) Handles bt00.Click
    End Sub

    Private Sub txt1_KeyDown(sender As Object, e As KeyEventArgs) Handles txt1.KeyDown
        If e.KeyCode = System.Windows.Forms.Keys.Enter Then
        End If
    End Sub

    Private Sub HelpToolStripMenuItem1_Click(sender As Object, e As EventArgs)
        Model.ShowDialog()
    End Sub


    ''' <summary>
    ''' For the three combo columns, F4 opens the drop-down as soon as the cell is entered. Debug
    ''' letters are appended when txtDebug is visible.
    ''' </summary>
    Private Sub dgv_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles dgv.CellEnter
        If sender.Columns(e.ColumnIndex).Name = "pow" _
            OrElse sender.Columns(e.ColumnIndex).Name = "uc" _
            OrElse sender.Columns(e.ColumnIndex).Name = "scrCode" _
            Then
            SendKeys.Send("{F4}")
            If txtDebug.Visible Then txtDebug.Text &= "4"
        End If
    End Sub

    ''' <summary>
    ''' When the "all" checkbox of the edited column is checked, the parsed value is copied to all
    ''' 97 rows of that column; with chkUCall checked, choosing "010" on any channel sets every user
    ''' code to "010". The fixed cells are then forced back: sky-channel power to the first power
    ''' entry, and channel 15's user code and scramble index to off.
    ''' </summary>
    Private Sub dgv_CellParsing(sender As Object, e As System.Windows.Forms.DataGridViewCellParsingEventArgs) Handles dgv.CellParsing
        If dgv.CurrentCell.ColumnIndex = cellPosi.uc AndAlso Not (chkUCall.Checked) Then
            Return
        End If
        If dgv.CurrentCell.ColumnIndex = cellPosi.scrIndex AndAlso Not (chkSCRall.Checked) Then
            Return
        End If
        If dgv.CurrentCell.ColumnIndex = cellPosi.pow AndAlso Not (chkPOWall.Checked) Then
            Return
        End If

        Dim first_item As String = e.Value
        For j = 0 To 2
            If dgv.CurrentCell.ColumnIndex = j Then
                For i = 1 To CH_351E_MAX
                    dgv(j, i - 1).Value = first_item
                Next
            End If
        Next
        For i = CH_351E_SKY_MIN To CH_351E_SKY_MAX
            dgv(cellPosi.pow, i - 1).Value = strPow(0)
        Next

        dgv(cellPosi.uc, 14).Value = strUC(0)
        dgv(cellPosi.scrIndex, 14).Value = strScrIndex(0)
    End Sub

    Private Sub dgv_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgv.CellValueChanged
    End Sub

    '----- key input -----
    Private Sub dgv_KeyDown(sender As Object, e As KeyEventArgs) Handles dgv.KeyDown
    End Sub

    '----- focus lost -----
    Private Sub dgv_LostFocus(sender As Object, e As EventArgs) Handles dgv.LostFocus
    End Sub
    Private Sub dgv_MouseEnter(sender As Object, e As EventArgs) Handles dgv.MouseEnter
    End Sub

    Private Sub dgv_MouseUp(sender As Object, e As MouseEventArgs) Handles dgv.MouseUp
    End Sub

    ''' <summary>
    ''' Commits the choice as soon as the drop-down closes, rather than when the cell loses focus.
    ''' </summary>
    Private Sub dataGridViewComboBox_DropDownClosed(sender As Object, e As EventArgs)
        Dim comboBox As DataGridViewComboBoxEditingControl = (CType(sender, DataGridViewComboBoxEditingControl))
        comboBox.EditingControlDataGridView.NotifyCurrentCellDirty(True)
        comboBox.EditingControlDataGridView.EndEdit()
        If txtDebug.Visible Then txtDebug.Text &= "C"
    End Sub

    Private Sub btCSMclear_Click(sender As Object, e As EventArgs) Handles btCSMclear.Click
        txtCSM.Text = ""
    End Sub

    Private Sub btSERclear_Click(sender As Object, e As EventArgs) Handles btSERclear.Click
        txtSER.Text = ""
    End Sub

    ''' <summary>
    ''' Loads the chosen file into cpu and enables the flash button only when OpenBinFile succeeds.
    ''' </summary>
    Private Sub btnOpenMOT_Click(sender As Object, e As EventArgs) Handles btnOpenMOT.Click
        Dim fileName As String = SelectOpenFile("mot(*.mot)|*.mot|すべてのファイル(*.*)|*.*")
        If fileName <> "" Then

            If cpu.OpenBinFile(fileName) Then
                btnFlash.Enabled = True
                txtMOT.Text = fileName
            Else
                btnFlash.Enabled = False
                txtMOT.Text = ""
            End If
        End If
    End Sub
    Private Sub SetTitleBar()
        Me.Text = Me.GetType().Assembly.GetName().Name & " " & TITLE_FILE_NAME
    End Sub
    ''' <summary>
    ''' Every session starts with "AL". The reply, expected to be "OK", is left in strRx for the
    ''' caller to test.
    ''' </summary>
    Private Sub SendAL()
        strRx = SioSendData("AL", 100)
    End Sub

    ''' <summary>
    ''' The editing control is reused between cells, so the handler is removed before it is added to
    ''' keep a single subscription.
    ''' </summary>
    Private Sub dgv_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles dgv.EditingControlShowing
        If TypeOf e.Control Is ComboBox Then
            If txtDebug.Visible Then txtDebug.Text &= "S"
            Dim comboBox As ComboBox = (CType(e.Control, ComboBox))
            RemoveHandler comboBox.DropDownClosed, AddressOf dataGridViewComboBox_DropDownClosed
            AddHandler comboBox.DropDownClosed, AddressOf dataGridViewComboBox_DropDownClosed
        End If
    End Sub

    '   ----- コンボボックス　エンター　-----
    Private Sub ComboBox_Enter(sender As Object, e As EventArgs)
        ' Toggles the drop-down each time the box is entered.
        Dim cmb As ComboBox = DirectCast(sender, ComboBox)
        If cmb.DroppedDown = False Then
            If txtDebug.Visible Then txtDebug.Text &= "D"
            cmb.DroppedDown = True
        Else
            If txtDebug.Visible Then txtDebug.Text &= "d"
            cmb.DroppedDown = False
        End If

    End Sub

    ''' <summary>
    ''' Handles both checkboxes. With the guard at 1, it pushes the state of each box into its combo
    ''' box (power mode and extended mode) and refreshes the layout, which also resets the channel
    ''' grid.
    ''' </summary>
    Private Sub chkPOWall_CheckedChanged(sender As Object, e As EventArgs) Handles chkPOWall.CheckedChanged, chkExtSetmode.CheckedChanged

        If intControlPutDone = 1 Then
            For i = 0 To arSettingItemsList.GetLength(0) - 1
                If arSettingItemsList(i, DIM_POS_TITLE) = TITLE_STRING_POW_SEPARATE Then
                    If chkPOWall.Checked Then
                        cmbSettings(i).SelectedIndex = 0
                    Else
                        cmbSettings(i).SelectedIndex = 1
                    End If
                End If
                If arSettingItemsList(i, DIM_POS_TITLE) = TITLE_STRING_EXT_SETMODE Then
                    If chkExtSetmode.Checked Then
                        cmbSettings(i).SelectedIndex = 1
                    Else
                        cmbSettings(i).SelectedIndex = 0
                    End If
                    RefreshControls()
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Shows or hides the name column and the ID grid together; the Visible test keeps dgv's width
    ''' from changing twice. Read and write also check this box to decide whether names are
    ''' transferred.
    ''' </summary>
    Private Sub chkEnableNameEdit_CheckedChanged(sender As Object, e As EventArgs) Handles chkEnableNameEdit.CheckedChanged

        If chkEnableNameEdit.Checked Then
            If chname.Visible = False Then
                chname.Visible = True
                dgv.Width = dgv.Width + chname.Width
                dgv2.Visible = True
            End If
        Else
            If chname.Visible Then
                chname.Visible = False
                dgv.Width = dgv.Width - chname.Width
                dgv2.Visible = False
            End If
        End If
    End Sub
End Class
