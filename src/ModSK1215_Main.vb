' Starts the SK1215 program and holds the module-wide state its screens share: start-up settings,
' mode and function-key constants, colours, lookup tables and one instance of each data-access
' object and sub-form. Main initialises the common DB object, opens the database, gives the same
' connection to each helper and copies the XML settings into the gIni fields. It then shows
' mFrmSK1215 modally and afterwards copies three settings back, ends the common session and closes
' the connection. Because the fields are Public in a Module, any code in the project can read or
' change them while the dialog is open.
Imports clsYOSAN

Module ModSK1215_Main
    ''' <summary>
    ''' Program-wide identifiers that stay fixed for the whole run unless some other code assigns
    ''' them.
    ''' </summary>
    Public gstrName As String = "NNS_MATE"
    Public gstrVER As String = ""

    Public gstrPGMID As String = "SK1215"

    '*****************************************************************************
    'XML用変数定義
    '*****************************************************************************
    Public gintIni会社 As Integer                   ' 初期設定値-会社
    ''' <summary>
    ''' Filled once in Main from the XML settings object after the database opens. Only 担当者, 担当Level
    ''' and CSV_WRITE_PATHLast are copied back when the program ends.
    ''' </summary>
    Public gintIni店舗 As Integer                   ' 初期設定値-店舗
    Public gstrIni名称 As String                    ' 初期設定値-スタート名称
    Public gintIni端末 As Integer                   ' 初期設定値-端末
    Public gstrIni端末名称 As String                ' 初期設定値-端末
    Public glngIni担当者 As Long                    ' 初期設定値-担当者
    Public gintInt複数起動 As Integer               ' 初期設定値-複数起動
    Public gstrIniオラクル As String                ' 初期設定値-オラクル
    Public gstrIniCSV_READ_PATH As String           ' 初期設定値-CSVパス(READ)
    Public gstrIniCSV_READ_PATHLast As String       ' 初期設定値-CSVパス(READ)LAST入力＆前回値
    Public gintIniCSV_READ_Last As Integer          ' 初期設定値-CSVパス(READ)LAST入力
    Public gstrIniCSV_WRITE_PATH As String          ' 初期設定値-CSVパス(WRITE)
    Public gstrIniCSV_WRITE_PATHLast As String      ' 初期設定値-CSVパス(WRITE)LAST入力＆前回値
    Public gintIniCSV_WRITE_Last As Integer         ' 初期設定値-CSVパス(WRITE)LAST入力
    Public gstrIniEXCEL_PATH As String              ' 初期設定値-EXCELパス
    Public gstrIniPDF_PATH As String                ' 初期設定値-PDFパス
    Public gstrIniLOG_PATH As String                ' 初期設定値-ログパス
    Public gstrIniLOG As String                     ' 初期設定値-LOG保存
    Public gintIni端末Level As Integer              ' 初期設定値-端末レベル
    Public gintIni担当Level As Integer              ' 初期設定値-担当者レベル
    Public gintIniメンテMode As Integer             ' 初期設定値-メンテモード
    Public gblnIni実行chk As Boolean                ' 初期設定値-実行チェック
    Public gintIniSuperPassWord As Integer          ' 初期設定値-スーパーパスワード
    Public gintIniPrintNo As Integer                ' 初期設定値-開始位置
    Public gintIni検索 As Integer                   ' 初期設定値-検索項目
    Public gintIni処理店舗 As Integer        ' 初期設定値-処理店舗

    '*****************************************************************************
    'グループ化された値を格納する構造体を宣言
    '*****************************************************************************
    'SYSTM(システム日付管理 テーブル)
    Public gstrAPL_PATH As String

    '月別計画入力用時間.
    Public gintSTART_Date As Integer
    ''' <summary>
    ''' Captured from the database system date once at start-up and never refreshed in this module,
    ''' so they mark when the run began.
    ''' </summary>
    Public gintSTART_Time As Integer
    Public gintTNMTNO As Integer

    Public gintKAISYA As Integer

    'TENPO(店舗マスタ)
    Public gintTENPO As Integer

    'SNAME(名称マスタ)
    Public gstrNM As String

    '年度
    Public gintKUBN As Integer
    '商品部門.
    Public glngCD As Long
    Public gstrCDNM As String


    '元になる年月日...
    Public gintYMD As Integer
    ''****************************************************************
    ''計画入力用データ
    ''****************************************************************
    ''年月/値
    Public gdecURIAGE As Decimal                    '売上
    Public gdecSIIRE As Decimal                     '仕入
    Public gdecARARI As Decimal                     '粗利
    Public gdecZAIKO As Decimal                     '在庫（期末）    
    Public gdecARITU As Decimal                     '粗利率
    Public gintKISETU As Integer                    '季節

    '入力モード.
    Public gintMODE As Integer
    'モード値.
    Public Const c_月別 As Integer = 0
    ''' <summary>
    ''' Values for gintMODE; the monthly and daily input modes are 0 and 1.
    ''' </summary>
    Public Const c_日別 As Integer = 1
    Public gintMAXCD As Integer
    Public gintMAXDATE As Integer

    '見出し日付の開始＆終了.
    '来年度の月..
    Public gintDate_F As Integer
    Public gintDate_T As Integer
    Public gintLastDate_F As Integer
    Public gintLastDate_T As Integer
    '年月.
    Public gintYYYYMM As Integer
    '部門の箱№.
    Public gintBoxNo As Integer


    '''==========================================================
    ''' <summary>
    '''処理区分の定数
    ''' </summary>
    Public mint処理区分 As Integer

    'モード定数
    Public Const gintフリー処理 As Integer = 0
    ''' <summary>
    ''' Values that mint処理区分 is compared against; 4 to 6 have no g prefix but belong to the same
    ''' series.
    ''' </summary>
    Public Const gint新規処理 As Integer = 1
    Public Const gint変更処理 As Integer = 2
    Public Const gint削除処理 As Integer = 3
    Public Const 出力 As Integer = 4
    Public Const 印字 As Integer = 5
    Public Const 設定 As Integer = 6


    'ファンクション
    Public Const F終了 As Integer = 1
    ''' <summary>
    ''' Function codes run from 1 to 17 with gaps, so they are not a dense index range.
    ''' </summary>
    Public Const F中止 As Integer = 3
    Public Const Fフリー As Integer = 5
    Public Const F新規 As Integer = 6
    Public Const F変更 As Integer = 7
    Public Const F削除 As Integer = 8
    Public Const F出力 As Integer = 9
    Public Const F検索 As Integer = 11
    Public Const F実行 As Integer = 12
    Public Const F担当 As Integer = 13
    Public Const F設定 As Integer = 17

    '*******************************************************
    Public gcolFフリー As Color = Color.Black
    ''' <summary>
    ''' Each processing mode has a foreground colour (gcolF...) and a background colour (gcolB...).
    ''' The 印字 pair goes with the caption "[ 出力処理 ]".
    ''' </summary>
    Public gcolF新規 As Color = Color.FromArgb(40, 255, 40)
    Public gcolF変更 As Color = Color.FromArgb(255, 130, 0)
    Public gcolF削除 As Color = Color.FromArgb(255, 0, 130)
    Public gcolF印字 As Color = Color.FromArgb(0, 130, 255)

    Public gcolBフリー As Color = Color.FromArgb(235, 235, 235)
    Public gcolB新規 As Color = Color.FromArgb(190, 255, 190)
    Public gcolB変更 As Color = Color.FromArgb(255, 255, 190)
    Public gcolB削除 As Color = Color.FromArgb(255, 190, 255)
    Public gcolB印字 As Color = Color.FromArgb(190, 255, 255)

    ''' <summary>
    ''' Mode captions that match the colour pairs above.
    ''' </summary>
    Public gstrフリー処理 As String = ""
    Public gstr新規処理 As String = "[ 新規処理 ]"
    Public gstr変更処理 As String = "[ 変更処理 ]"
    Public gstr削除処理 As String = "[ 削除処理 ]"
    Public gstr印字処理 As String = "[ 出力処理 ]"

    ''' <summary>
    ''' Selector codes 1, 2 and 3 follow the same order as gdtbBUMON, gdtbSIIRE and gdtbTANTO below.
    ''' They are Public fields, not constants, so other code can reassign them.
    ''' </summary>
    Public gint部門 As Integer = 1
    Public gint仕入先 As Integer = 2
    Public gint担当者 As Integer = 3

    ''' <summary>
    ''' Each table is created empty when the module initialises, so these fields are never Nothing
    ''' before code fills them.
    ''' </summary>
    Public gdtbBUMON As DataTable = New DataTable
    Public gdtbSIIRE As DataTable = New DataTable
    Public gdtbTANTO As DataTable = New DataTable

    Public gdtbYOSAN As DataTable = New DataTable

    '-----------------------------------------------------------------------------------------
    'データテーブル
    Public gDBTable1 As DataTable = New DataTable
    Public gDBTable2 As DataTable = New DataTable
    Public gDBTable3 As DataTable = New DataTable

    Public gdecRec As Decimal = 0D

    '共通関数用オブジェクト
    Public gobjCommDB As New clsCommDB.mclsCommDB               ' 共通ＤＢオブジェクト
    Public gobjSYSTM As New clsSYSTM.mclsSYSTM                  ' システムオブジェクト
    Public gobjTENPO As New clsTENPO.mclsTENPO                  ' 店舗マスタオブジェクト
    Public gobjSNAME As New clsSNAME.mclsSNAME                  ' 名称マスタオブジェクト
    Public gobjYOSAN As New clsYOSAN.mclsYOSAN                  ' 月別計画オブジェクト
    Public gobjBUMON As New clsBUMON.mclsBUMON                  ' 部門マスタ取得
    Public gobjSIIRE As New clsSIIRE.mclsSIIRE                  ' 仕入先マスタ取得
    Public gobjTANTO As New clsTANTO.mclsTANTO                  ' 担当者オブジェクト

    '共通関数用オブジェクト AS New 1V3版
    Public gobj日付管理 As New cls共通.mCls日付管理            ' 日付オブジェクト
    Public gobjPassWord As New cls共通.mFrmPassWord            ' ＰＷオブジェクト
    Public gFrmMs_Get As New frmMASTER_GET.mfrmMASTER_GET       ' マスター取得オブジェクト
    Public gobjMySYSTM As New clsMySystem


    '画面用オブジェクト
    Public gFrm集計明細 As New Frm集計明細.mFrm集計明細        ' 集計明細
    Public gFrm季節選択 As New FrmKISETU_GET

    'GRAPE計画明細画面参照用オブジェクトの宣言.
    Public gfrmYOSAN_Dsp As New frmMate2_YOSAN_Out.mFrmMate2YOSAN_OUT

    Public gFrm季節 As New FrmKISETU_GET              ' 季節選択画面

    '**********************************************************************************************************
    '20200917
    Public gPara基本(30) As Frm集計明細.mFrm集計明細.基本項目  '集計明細（Formへの連携）
    Public gPara取得(70) As Frm集計明細.mFrm集計明細.取得項目  '集計明細（Formへの連携）
    Public gPara明細(20) As Frm集計明細.mFrm集計明細.明細項目  '集計明細（Formへの連携）

    ''' <summary>
    ''' Entry point. The order of steps matters: the common start must succeed before the database
    ''' opens, and the connection must exist before the system date and XML values are read. The
    ''' form runs only after all of that, and the write-back, session end and connection close come
    ''' last.
    ''' </summary>
    Public Sub main()
        Dim frmOBJ As mFrmSK1215

        ' The common DB object needs the start-up folder before pfc共通開始 is called.
        gstrAPL_PATH = Application.StartupPath
        gobjCommDB.mstrPATH = gstrAPL_PATH

        '共通領域設定.
        If gobjCommDB.pfc共通開始(Nothing) = False Then
            MsgBox("プログラム開始できませんでした。強制終了します。")
            ' Returning here ends Main before any connection or setting exists.
            Exit Sub
        End If


        'オラクルDBオープン
        If Not gobjCommDB.pfcDBOpen() Then
            '失敗
            MsgBox("データベースに接続できませんでした。強制終了します。")
            ' Leaving at this point skips all helper wiring and settings loading.
            Exit Sub
        Else
            '成功

            gobjSYSTM.mcnnMate = gobjCommDB.mcnnMate
            ' Every helper and the 季節 form share the single connection object from gobjCommDB
            ' rather than opening their own.
            gobjTENPO.mcnnMate = gobjCommDB.mcnnMate
            gobjSNAME.mcnnMate = gobjCommDB.mcnnMate
            gobjYOSAN.mcnnMate = gobjCommDB.mcnnMate

            gobjBUMON.mcnnMate = gobjCommDB.mcnnMate
            gobjSIIRE.mcnnMate = gobjCommDB.mcnnMate
            gobjTANTO.mcnnMate = gobjCommDB.mcnnMate
            gobjMySYSTM.mcnnMate = gobjCommDB.mcnnMate
            gFrmMs_Get.mcnnMate = gobjCommDB.mcnnMate

            gFrm季節.mcnnMate = gobjCommDB.mcnnMate

            ' Some helpers also keep a reference to the common DB object itself; the two forms
            ' receive it as mobjCmn instead.
            gobjSYSTM.mobjcommDB = gobjCommDB
            gobjTENPO.mobjcommDB = gobjCommDB
            gobjTANTO.mobjcommDB = gobjCommDB

            gobjYOSAN.mobjcommDB = gobjCommDB   'オラクル接続コネクターを設定
            gobjBUMON.mobjcommDB = gobjCommDB   'オラクル接続コネクターを設定
            gobjSIIRE.mobjcommDB = gobjCommDB   'オラクル接続コネクターを設定
            gobjSNAME.mobjcommDB = gobjCommDB   'オラクル接続コネクターを設定
            gobjMySYSTM.mobjcommDB = gobjCommDB   'オラクル接続コネクターを設定

            gFrmMs_Get.mobjCmn = gobjCommDB
            gFrm季節.mobjCmn = gobjCommDB

        End If

        ' Must follow the DB open, because the date and time are read into gobjCommDB's fields and
        ' copied from there.
        gobjCommDB.pfcGetSysdate()                          'システム日付取得
        gintSTART_Date = gobjCommDB.mintSYSDATE             '開始日付.
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time        '開始時間.

        'XMLの読込
        gintIni会社 = CInt(gobjCommDB.Xml初期設定.Xml会社)                    ' 初期設定値-会社
        gintIni店舗 = CInt(gobjCommDB.Xml初期設定.Xml店舗)                    ' 初期設定値-店舗
        gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称                          ' 初期設定値-スタート名称
        gintIni端末 = CInt(gobjCommDB.Xml初期設定.Xml端末)                    ' 初期設定値-端末
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称                  ' 初期設定値-端末名称
        glngIni担当者 = CLng(gobjCommDB.Xml初期設定.Xml担当者)                ' 初期設定値-担当者
        gintInt複数起動 = CInt(gobjCommDB.Xml初期設定.Xml複数起動)            ' 初期設定値-複数起動
        gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル                  ' 初期設定値-オラクル


        gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH        ' 初期設定値-CSVパス(READ)
        gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast ' 初期設定値-CSVパス(READ)LAST入力＆前回値
        gintIniCSV_READ_Last = CInt(gobjCommDB.Xml初期設定.XmlCSV_READ_Last)  ' 初期設定値-CSVパス(READ)LAST入力


        gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH      ' 初期設定値-CSVパス
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast   ' 初期設定値-CSVパス(WRITE)の前回値
        gintIniCSV_WRITE_Last = CInt(gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last)  ' 初期設定値-CSVパス(WRITEの)LAST入力

        gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH              ' 初期設定値-EXCELパス
        gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH                  ' 初期設定値-PDFパス
        gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH                  ' 初期設定値-ログパス
        gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG                            ' 初期設定値-LOG保存
        gintIni端末Level = CInt(gobjCommDB.Xml初期設定.Xml端末Level)          ' 初期設定値-端末レベル
        gintIni担当Level = CInt(gobjCommDB.Xml初期設定.Xml担当Level)          ' 初期設定値-担当者レベル
        gintIniメンテMode = CInt(gobjCommDB.Xml初期設定.XmlメンテMode)        ' 初期設定値-メンテモード
        ' CBool accepts "True"/"False" or a numeric string, where "0" gives False and any other
        ' number gives True.
        gblnIni実行chk = CBool(gobjCommDB.Xml初期設定.Xml実行チェック)        ' 初期設定値-実行チェック
        gintIniSuperPassWord = CInt(gobjCommDB.Xml初期設定.XmlSuperPassWord)  ' 初期設定値-スーパーパスワード
        gintIniPrintNo = CInt(gobjCommDB.Xml初期設定.XmlPrintNo)              ' 初期設定値-印刷No項目
        gintIni検索 = CInt(gobjCommDB.Xml初期設定.Xml検索)                    'XML初期値-検索項目
        ' This one has no trailing comment; it is the 処理店舗 start-up value.
        gintIni処理店舗 = CInt(gobjCommDB.Xml初期設定.Xml処理店舗)

        'メインメニュー呼び出し
        frmOBJ = New mFrmSK1215
        ' ShowDialog blocks until the main form closes, so the write-back below only sees values
        ' as the form left them. Format pads the staff ID to five digits on write-back, for
        ' example 42 becomes "00042".
        frmOBJ.ShowDialog()
        frmOBJ = Nothing

        '担当者ID
        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")
        '担当者レベル
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")            ' 初期設定値-担当者レベル

        'CSVパスWRITEの前回値
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast


        'XMLファイルへ書込み
        gobjCommDB.psb共通終了()
        ' Called after the three settings are placed on Xml初期設定, so the values changed during the
        ' run are present when the session ends. The connection is closed through gobjCommDB
        ' before that reference is cleared.
        gobjCommDB.mcnnMate.Close()       'データベースとのリンクを解除

        ' Once cleared, these globals must not be used again in this run.
        gobjCommDB = Nothing
        gobjSYSTM = Nothing
        gobjTENPO = Nothing
        gobjTANTO = Nothing
        gobjYOSAN = Nothing
        gobjBUMON = Nothing
        gobjSIIRE = Nothing

        gFrmMs_Get = Nothing
        gobjMySYSTM = Nothing

        gFrm季節 = Nothing
        ' Forms that were only referenced here are released last.
        gfrmYOSAN_Dsp = Nothing

    End Sub

End Module
