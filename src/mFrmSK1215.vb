' Maintains the budget of one store, category (gint部門, gint仕入先 or gint担当者), month and season in
' the mrsYOSAN grid, as amounts and as percentages of last year's figures. On show, the form reads
' a Shift_JIS XML screen definition into mudt項目Data, validates the header operator and lays out
' the boxes. Leaving the season box with a valid season runs subMAIN. subMAIN loads the master
' codes, checks for an existing budget, sets the mode and fills the grid with last year's sales,
' purchases and stock from the shared aggregation form. F12 copies the grid into gobjYOSAN, runs
' the new, change or delete transaction and resets the screen.
Option Explicit On

Imports GrapeCity.Win.ElTabelle
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports NnsTextBox
Imports System.Text

Public Class mFrmSK1215

    ''' <summary>
    ''' Holds six screen-definition entries, indexed 0 to 5. A text box's Tag is used as the index
    ''' here, so the TAG numbers in the XML must stay in that range. Entry 0 only receives mintHome
    ''' 14 in subXml_to_項目Data; entries 1 to 5 come from the XML strings.
    ''' </summary>
    Dim mudt項目Data(5) As 項目
    ''' <summary>
    ''' One parsed screen-definition line. sub各項目定義変換処理 fills the fourteen members in declaration
    ''' order from a comma-separated string. sub画面項目セット処理 uses mintLine as Top, mintPos1, mintPos2
    ''' and mintPos3 as Left positions, mintIndex as TabIndex and mintTabStop as TabStop.
    ''' </summary>
    Structure 項目

        Dim mstrName As String      '項目名称　　名称
        Dim mintLevel As Integer    'しない　　　数値
        Dim mintTag As Integer      'TAG_No　　　数値
        Dim mintLine As Integer     '行　　　　　数値
        Dim mintPos1 As Integer     '左位置１　　数値
        Dim mintPos2 As Integer     '左位置２　　数値
        Dim mintPos3 As Integer     '左位置３　　数値
        Dim mintPos4 As Integer     '左位置４　　数値
        Dim mintIndex As Integer    'INDEX値　　　数値
        Dim mintTabStop As Integer  'Tab遷移　　 Boolen
        Dim mintHome As Integer     'ＨＯＭＥ　　数値
        Dim mstrNewSet As String    '新規初期値業　文字列
        Dim mstrMemo1 As String     'INPUTメモ　　文字列
        Dim mstrMemo2 As String     'ERRメモ 　　文字列

    End Structure

    '画面定義ファイル
    Structure XmlData
        ''' <summary>
        ''' Each member is one comma-separated definition line deserialized from the XML file.
        ''' subXml_to_項目Data reads every member except Xml名称, mapping Xml店舗 to entry 1, XmlTENPO to
        ''' 2, XmlKUBN to 3, XmlYYYYMM to 4 and XmlYYYYMM2 to 5.
        ''' </summary>
        Dim Xml名称 As String         '名称
        Dim Xml店舗 As String         '店舗
        Dim XmlTENPO As String         '店舗
        Dim XmlKUBN As String
        Dim XmlYYYYMM As String
        Dim XmlYYYYMM2 As String
    End Structure

    ''' <summary>
    ''' Snapshot of one grid row as loaded. subSTOCK_Set fills every member except mdecARITU, and
    ''' subStock_Chk compares the four amounts with the saved values.
    ''' </summary>
    Private Structure stockData
        Public mlngCD As Long
        Public mdecURIAGE As Decimal
        Public mdecSIIRE As Decimal
        Public mdecARARI As Decimal
        Public mdecZAIKO As Decimal
        Public mdecARITU As Decimal
    End Structure

    Private mudtStock() As stockData

    ''' <summary>
    ''' Flags 2 to 10 are set True by sub画面項目セット処理. The array is then handed to gobjYOSAN, and to
    ''' the budget search form in subHome_Key_Down.
    ''' </summary>
    Public mbln有効(10) As Boolean
    ''' <summary>
    ''' Used as the upper bound of cntTextBox, cntlbl and cntlbl2 when they are declared, and as the
    ''' last index of the handler loop in Frm_Shown. Indexes 0 and 1 of those arrays stay Nothing.
    ''' </summary>
    Private mintMax_項目 As Integer = 5
    Private mDBTable As New DataTable
    Private mdecRec As Decimal = 0
    ''' <summary>
    ''' Row counts returned by the aggregation dialog for gDBTable1, gDBTable2 and gDBTable3. Each
    ''' is reset to 0 before its dialog runs and bounds the matching loop in subLastYear.
    ''' </summary>
    Private mdecRec_Cnt_U As Decimal = 0
    Private mdecRec_Cnt_S As Decimal = 0
    Private mdecRec_Cnt_Z As Decimal = 0

    ''' <summary>
    ''' Relative path, appended to gstrAPL_PATH in subXml_画面定義_Read.
    ''' </summary>
    Private mstr画面定義_File As String = "\INI\SK1215_予算ﾏｽﾀﾒﾝﾃ.xml"
    Private mstrXml画面定義_File As String
    Private Shift_JIS As Encoding = Encoding.GetEncoding("Shift_JIS")

    Public mXml画面定義 As New XmlData
    ''' <summary>
    ''' Deserializes the definition file into XmlData, so the file's element names must match that
    ''' structure.
    ''' </summary>
    Private serializer As New XmlSerializer(GetType(XmlData))

    ''' <summary>
    ''' Filled in Frm_Shown at indexes 2 to 5, so that subTextBox_LostFocus can find a box again
    ''' from its Tag.
    ''' </summary>
    Private cntTextBox(mintMax_項目) As NnsTextBox.NnsTextBox   ' 'cntlblに対応したコントロール名をあらかじめ入れておく
    Private cntlbl(mintMax_項目) As Label    'フォームに対応したコントロール変数
    Private cntlbl2(mintMax_項目) As Label

    ''' <summary>
    ''' Enable flags for the function-key panel. Changes here take effect only when subFkey_Function
    ''' copies the array to CntFP and redraws the panel.
    ''' </summary>
    Dim Fkey(24) As Boolean

    ''' <summary>
    ''' Set True before a dialog opens, on F担当, or on Up in the month box, so that the next
    ''' subTENPO_Get, subYMD_Get or subTANTO_Get skips its check. Those routines set it back to
    ''' False when they finish.
    ''' </summary>
    Private mblnChk_Cancel As Boolean
    ''' <summary>
    ''' Set True at the start of each field check and cleared only on success. While it is True,
    ''' clicking a text box does not select its contents.
    ''' </summary>
    Private mblnERR_On As Boolean
    Private mblnFButton_On As Boolean

    ''' <summary>
    ''' Control remembered by subTextBox_Leave and refocused at the end of sub処理区分画面設定. Until a box
    ''' has been left, it is a new Control that is not on the form.
    ''' </summary>
    Private mconCONTROL As New Control

    Private mlbl処理区分 As New Label
    Private mintBoxNo As Integer
    Private mintLAST_DD As Integer
    Private mintMAXCD As Integer
    Private mintOUTCD As Integer
    Private mstrOUTNM As String
    ''' <summary>
    ''' Mode in effect when subMAIN last filled the grid. sub実行処理 falls back to it when the mode has
    ''' since been switched to free.
    ''' </summary>
    Private mint処理区分Stock As Integer

    Private mcnt As Integer = 0
    ''' <summary>
    ''' While this is True, mrsYOSAN_LeaveCell returns without recalculating. subEL_UP and
    ''' subEL_Down set it to False after moving the cell.
    ''' </summary>
    Private mblncodeArrow As Boolean = False
    Public Sub New()


        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    ''' <summary>
    ''' The order of steps matters. The control arrays are filled before handlers are attached. The
    ''' XML definition is read before subTANTO_Get, because a successful operator check ends in
    ''' sub画面項目セット処理, which lays out the boxes from mudt項目Data.
    ''' </summary>
    Private Sub Frm_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        gstrVER = "Ver " & Me.ProductVersion

        cntTextBox(2) = txtTENPO
        cntTextBox(3) = txtKUBN
        cntTextBox(4) = txtYYYYMM
        cntTextBox(5) = txtKISETU

        cntlbl(2) = lblTENPO
        cntlbl(3) = lblKUBN
        cntlbl(4) = lblYYYYMM
        cntlbl(5) = lblKISETU

        ' Only indexes 2 to 5 get handlers; entry 1 of the definition has no text box.
        For wI = 2 To mintMax_項目

            AddHandler cntTextBox(wI).Leave, AddressOf subTextBox_Leave
            AddHandler cntTextBox(wI).GotFocus, AddressOf subTextBox_GotFocus
            AddHandler cntTextBox(wI).MouseClick, AddressOf subTextBox_MouseClick

        Next

        '画面初期化処理

        CntHP.mcntHP_Init()
        CntFP.mcntFP_Init()
        Me.Text = " SK1215 予算マスタメンテナンス"

        With CntHP

            .mcntHP_NAME(0) = "予算マスタ メンテナンス"
            .mcntHP_NAME(1) = gstrName
            .mcntHP_NAME(2) = gstrVER
            .mcntHP_NAME(3) = "店舗番号:"
            .mcntHP_NAME(4) = gintIni店舗
            .mcntHP_NAME(5) = "端末番号:"
            .mcntHP_NAME(6) = gintIni端末
            .mcntHP_NAME(7) = "担当者:"
            .mcntHP_NAME(8) = glngIni担当者
            .mcntHP_Disp()

        End With

        With CntFP

            ' Entries 3, 11 and 12 start disabled. sub画面初期化 later enables F3 and F11 but keeps F12
            ' off until subMAIN decides the mode.
            .mcntFPintF_FUNC(0) = True          ' F0 
            .mcntFPintF_FUNC(1) = True
            .mcntFPstrL_NAME(1) = "F1"
            .mcntFPstrB_NAME(1) = "終了"
            .mcntFPcolBColor(1) = Color.LightCoral
            .mcntFPcolFColor(1) = Color.Black

            .mcntFPintF_FUNC(3) = False
            .mcntFPstrL_NAME(3) = "F3"
            .mcntFPstrB_NAME(3) = "中止"
            .mcntFPcolBColor(3) = Color.LightPink
            .mcntFPcolFColor(3) = Color.Red

            .mcntFPintF_FUNC(5) = True
            .mcntFPstrL_NAME(5) = "F5"
            .mcntFPstrB_NAME(5) = "フリー"
            .mcntFPcolBColor(5) = gcolBフリー
            .mcntFPcolFColor(5) = gcolFフリー

            .mcntFPintF_FUNC(6) = True
            .mcntFPstrL_NAME(6) = "F6"
            .mcntFPstrB_NAME(6) = "新規"
            .mcntFPcolBColor(6) = gcolB新規
            .mcntFPcolFColor(6) = gcolF新規


            .mcntFPintF_FUNC(7) = True
            .mcntFPstrL_NAME(7) = "F7"
            .mcntFPstrB_NAME(7) = "変更"
            .mcntFPcolBColor(7) = gcolB変更
            .mcntFPcolFColor(7) = gcolF変更

            .mcntFPintF_FUNC(8) = True
            .mcntFPstrL_NAME(8) = "F8"
            .mcntFPstrB_NAME(8) = "削除"
            .mcntFPcolBColor(8) = gcolB削除
            .mcntFPcolFColor(8) = gcolF削除

            .mcntFPintF_FUNC(9) = True
            .mcntFPstrL_NAME(9) = "F9"
            .mcntFPstrB_NAME(9) = "出力"
            .mcntFPcolBColor(9) = gcolB印字
            .mcntFPcolFColor(9) = gcolF印字

            .mcntFPintF_FUNC(11) = False     ' F11
            .mcntFPstrL_NAME(11) = "F11"
            .mcntFPstrB_NAME(11) = "検索"
            .mcntFPcolBColor(11) = Color.LightGray
            .mcntFPcolFColor(11) = Color.Black

            .mcntFPintF_FUNC(12) = False     ' F12
            .mcntFPstrL_NAME(12) = "F12"
            .mcntFPstrB_NAME(12) = "実行"
            .mcntFPcolBColor(12) = Color.WhiteSmoke
            .mcntFPcolFColor(12) = Color.DarkGreen

            .mcntFPintF_FUNC(13) = True
            .mcntFPstrL_NAME(13) = "F1 "
            .mcntFPstrB_NAME(13) = "担当者"
            .mcntFPcolBColor(13) = Color.LightGray
            .mcntFPcolFColor(13) = Color.Black

            .mcntFPintF_FUNC(17) = True
            .mcntFPstrL_NAME(17) = "F5 "
            .mcntFPstrB_NAME(17) = "設定"
            .mcntFPcolBColor(17) = Color.LightGray
            .mcntFPcolFColor(17) = Color.Black

        End With

        ' Fkey starts from the panel's initial flags, so routines that change single entries keep
        ' the rest as configured above.
        Fkey = CntFP.mcntFPintF_FUNC
        CntFP.cntsubFP_Disp(1)

        With mrsYOSAN
            .ColumnHeaders.AllowResize = DirectionMode.None
            .ScrollBars = System.Windows.Forms.ScrollBars.Vertical

            ' Enter is mapped to NextCell, so pressing Enter after typing a value moves on through
            ' the grid.
            Dim action(0) As MKeyAction '配列actionを宣言する
            '配列に代入する
            action(0) = MKeyAction.NextCell
            'アクションを設定する
            .Shortcuts.Add(Keys.Enter, action)

            .KeepHighlighted = False

            ' With Replace and HighlightEditText, typing in a cell overwrites its contents.
            ' ExitOnArrows lets the arrow keys leave the cell while editing.
            .EditType = GrapeCity.Win.ElTabelle.EditType.Replace
            .ExitOnArrows = True
            .HighlightEditText = True
            .AutoSize = False
        End With

        ' Free mode and its colors are set before the definition is read, so the form shows a
        ' valid mode even if the XML cannot be read.
        mint処理区分 = gintフリー処理
        sub処理区分画面設定()

        Call subXml_画面定義_Read()

        txtTENPO.Text = ""

        Call sub画面初期化()

        mblnChk_Cancel = False

        ' Validates the operator code already in the header, without asking for a password. On
        ' failure, subTANTO_Get opens the operator search, and the loop keeps calling it until the
        ' header holds a code above 0.
        subTANTO_Get(False)

        CntHP.mcntHP_NAME(8) = glngIni担当者

        Do While CLng(CntHP.mcntHP_NAME(8)) <= 0

            subTANTO_Get(False)

        Loop

        CntHP.mcntHP_Disp()

        ' Overwrites the first three items, so the designer must provide at least three entries in
        ' cmbKUBN. subKUBN_Get maps their indexes 0, 1 and 2 to the categories.
        cmbKUBN.Items(0) = "1：アイテム予算"
        cmbKUBN.Items(1) = "2：仕入先予算"
        cmbKUBN.Items(2) = "3：担当者予算"

        ' The grid starts empty. sub画面初期化 and subHome_Key_Down test MaxMRows to tell whether a
        ' budget is on screen.
        mrsYOSAN.MaxMRows = 0
    End Sub

    ''' <summary>
    ''' Must be called after changing Fkey; it copies the flags to the panel and redraws page 1.
    ''' </summary>
    Private Sub subFkey_Function()

        CntFP.mcntFPintF_FUNC = Fkey
        CntFP.cntsubFP_Disp(1)

    End Sub
    ''' <summary>
    ''' Shows the entry's input memo and records the box's Tag in mintBoxNo. A Tag outside 0 to 5
    ''' would index past mudt項目Data.
    ''' </summary>
    Private Sub subTextBox_GotFocus(ByVal sender As Object, ByVal e As EventArgs)

        Dim wintTAG As Integer
        Dim rControl As NnsTextBox.NnsTextBox

        rControl = CType(sender, NnsTextBox.NnsTextBox)

        wintTAG = CInt(rControl.Tag)

        lblMemo1.Text = mudt項目Data(wintTAG).mstrMemo1

        mintBoxNo = wintTAG

    End Sub

    Private Sub subTextBox_Leave(ByVal sender As Object, ByVal e As EventArgs)

        mconCONTROL = Me.ActiveControl

    End Sub

    ''' <summary>
    ''' Deserializes the file and converts each definition line. If deserializing or any conversion
    ''' throws, the message is shown and entries not yet converted keep their zero and empty values.
    ''' </summary>
    Private Sub subXml_画面定義_Read()

        mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File

        'XMLファイルを読み込む
        Dim sr As New System.IO.StreamReader(mstrXml画面定義_File, Shift_JIS)
        Try

            mXml画面定義 = CType(serializer.Deserialize(sr), XmlData)
            ' The reader is closed before conversion starts, and closed again in the Catch branch.
            sr.Close()

            Call subXml_to_項目Data()

        Catch ex As System.Exception
            MsgBox("Xmlファイルは読めません")
            sr.Close()
        End Try

    End Sub

    Private Sub subXml_to_項目Data()

        Dim strData() As String = Nothing

        ' Entry 0 is not in the file. Its mintHome of 14 makes subHome_Key_Down(0), used by F担当
        ' and by failed operator checks, open the master search for operators.
        mudt項目Data(0).mintHome = 14

        strData = Split(mXml画面定義.Xml店舗, ",")
        Call sub各項目定義変換処理(strData, 1)
        strData = Split(mXml画面定義.XmlTENPO, ",")
        Call sub各項目定義変換処理(strData, 2)
        strData = Split(mXml画面定義.XmlKUBN, ",")
        Call sub各項目定義変換処理(strData, 3)
        strData = Split(mXml画面定義.XmlYYYYMM, ",")
        Call sub各項目定義変換処理(strData, 4)
        strData = Split(mXml画面定義.XmlYYYYMM2, ",")
        Call sub各項目定義変換処理(strData, 5)

    End Sub

    ''' <summary>
    ''' Requires at least fourteen items in strData, and items 1 to 10 must convert with CInt; an
    ''' error here is caught by subXml_画面定義_Read. Example: the line
    ''' "店舗,0,2,40,10,120,200,0,1,1,3,,入力,エラー" gives mintTag 2, mintLine 40, mintPos1 10, mintPos2
    ''' 120, mintPos3 200, mintIndex 1, mintTabStop 1, mintHome 3 and an empty mstrNewSet.
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        mudt項目Data(intI).mstrName = strData(0)
        mudt項目Data(intI).mintLevel = CInt(strData(1))
        mudt項目Data(intI).mintTag = CInt(strData(2))
        mudt項目Data(intI).mintLine = CInt(strData(3))
        mudt項目Data(intI).mintPos1 = CInt(strData(4))
        mudt項目Data(intI).mintPos2 = CInt(strData(5))
        mudt項目Data(intI).mintPos3 = CInt(strData(6))
        mudt項目Data(intI).mintPos4 = CInt(strData(7))
        mudt項目Data(intI).mintIndex = CInt(strData(8))
        mudt項目Data(intI).mintTabStop = CInt(strData(9))
        mudt項目Data(intI).mintHome = CInt(strData(10))
        mudt項目Data(intI).mstrNewSet = strData(11)
        mudt項目Data(intI).mstrMemo1 = strData(12)
        mudt項目Data(intI).mstrMemo2 = strData(13)

    End Sub
    ''' <summary>
    ''' Positions the store, category, month and season controls from entries 2 to 5. Widths and
    ''' heights are fixed here, and wintS stays 0, so it adds nothing to the label tops.
    ''' </summary>
    Private Sub sub画面項目セット処理()
        Dim wintI As Integer
        Dim wintS As Integer = 0

        wintI = 2
        With lblTENPO
            .Visible = True
            .Text = mudt項目Data(wintI).mstrName
            .Top = mudt項目Data(wintI).mintLine
            .Left = mudt項目Data(wintI).mintPos1
            .Width = 107
            .Height = 22
        End With
        With txtTENPO
            .Visible = True
            .Top = mudt項目Data(wintI).mintLine
            .Left = mudt項目Data(wintI).mintPos2
            .TabIndex = mudt項目Data(wintI).mintIndex
            .Tag = mudt項目Data(wintI).mintTag
            ' The Integer mintTabStop converts to Boolean, so 0 gives False and any other value
            ' gives True.
            .TabStop = mudt項目Data(wintI).mintTabStop
        End With
        With txtNM
            .Visible = True
            .Top = mudt項目Data(wintI).mintLine
            .Left = mudt項目Data(wintI).mintPos3
            .TabStop = False
        End With
        mbln有効(wintI) = True

        ' For entry 3 only the label is placed; cmbKUBN keeps its designer position and txtKUBN is
        ' not positioned here.
        wintI = 3
        With lblKUBN
            .Visible = True
            .Text = mudt項目Data(wintI).mstrName.TrimStart
            .TextAlign = ContentAlignment.MiddleRight
            .Top = mudt項目Data(wintI).mintLine + wintS
            .Left = mudt項目Data(wintI).mintPos1
            .Width = 62
            .Height = 22
        End With
        mbln有効(wintI) = True
        wintI = 4
        With lblYYYYMM
            .Visible = True
            .Text = mudt項目Data(wintI).mstrName.TrimStart
            .TextAlign = ContentAlignment.MiddleRight
            .Top = mudt項目Data(wintI).mintLine + wintS
            .Left = mudt項目Data(wintI).mintPos1
            .Width = 102
            .Height = 22
        End With
        With txtYYYYMM
            .Visible = True
            .Top = mudt項目Data(wintI).mintLine
            .Left = mudt項目Data(wintI).mintPos2
            .TabIndex = mudt項目Data(wintI).mintIndex
            .Tag = mudt項目Data(wintI).mintTag
            .TabStop = mudt項目Data(wintI).mintTabStop
            .TextAlign = HorizontalAlignment.Center
        End With
        mbln有効(wintI) = True
        wintI = 5
        With lblKISETU
            .Visible = True
            .Text = mudt項目Data(wintI).mstrName.TrimStart
            .TextAlign = ContentAlignment.MiddleRight
            .Top = mudt項目Data(wintI).mintLine + wintS
            .Left = mudt項目Data(wintI).mintPos1
            .Width = 62
            .Height = 22
        End With
        With txtKISETU
            .Visible = True
            .Top = mudt項目Data(wintI).mintLine
            .Left = mudt項目Data(wintI).mintPos2
            .TabIndex = mudt項目Data(wintI).mintIndex
            .Tag = mudt項目Data(wintI).mintTag
            .TabStop = mudt項目Data(wintI).mintTabStop
            .TextAlign = HorizontalAlignment.Center
            ' The season box is preset to 1 each time the layout runs, which happens after every
            ' successful operator check.
            .Text = "1"
        End With
        With txtKISETUnm
            .Text = ""
            .Visible = True
            .Top = mudt項目Data(wintI).mintLine
            .Left = mudt項目Data(wintI).mintPos3
            .TabStop = False
        End With
        mbln有効(wintI) = True

        ' Flags 6 to 10 have no controls on this screen, but they are set True before the array is
        ' passed to gobjYOSAN.
        For wintI = 6 To 10
            mbln有効(wintI) = True
        Next

        gobjYOSAN.mbln有効 = mbln有効

    End Sub

    ''' <summary>
    ''' Returns the screen to its starting state. It enables every F key except F12 and sets free
    ''' mode, then the configured maintenance mode if that is below gint削除処理. It clears the
    ''' category, month, season and grid, and lets subiniTENPO handle the store.
    ''' </summary>
    Private Sub sub画面初期化()
        Fkey(F終了) = True
        Fkey(F中止) = True
        Fkey(Fフリー) = True
        Fkey(F新規) = True
        Fkey(F変更) = True
        Fkey(F削除) = True
        Fkey(F出力) = True
        Fkey(F検索) = True
        Fkey(F実行) = False
        Fkey(F担当) = True
        Fkey(F設定) = True
        mint処理区分 = gintフリー処理
        sub処理区分画面設定()
        subFkey_Function()

        mblnChk_Cancel = False

        ' Mode values are compared numerically, so a configured delete mode, or any higher value,
        ' leaves the screen in free mode.
        If gintIniメンテMode < gint削除処理 Then

            mint処理区分 = gintIniメンテMode
            sub処理区分画面設定()

        End If
        gintKUBN = 0
        gintYYYYMM = 0
        mint処理区分Stock = gintフリー処理

        ' If an item was selected, setting -1 raises SelectedIndexChanged. subKUBN_Get then
        ' matches no case, so gintKUBN stays 0. Focus also jumps to the month box before
        ' subiniTENPO sets it again.
        cmbKUBN.SelectedIndex = -1

        txtYYYYMM.Text = ""

        txtKISETU.Text = ""
        txtKISETUnm.Text = ""

        cmbKUBN.Enabled = True
        txtYYYYMM.Enabled = True
        txtKISETU.Enabled = True

        Call subiniTENPO()

        ' Rows are cleared only when a budget is on screen. User row addition stays off until
        ' sub予算内容表示 turns it on.
        If 0 < mrsYOSAN.MaxMRows Then

            mrsYOSAN.Clear()
            mrsYOSAN.MaxMRows = 0
            mrsYOSAN.AllowUserToAddMRows = False

        End If

    End Sub

    ''' <summary>
    ''' When gintIni処理店舗 is 99999, the store is typed in and focus goes there. Otherwise the
    ''' configured store is filled in, validated and locked, and focus goes to the category.
    ''' </summary>
    Private Sub subiniTENPO()

        If gintIni処理店舗 = 99999 Then

            txtTENPO.SelectAll()
            txtTENPO.Enabled = True
            txtTENPO.Focus()
            txtNM.Text = ""
            txtYYYYMM.Enabled = True
            ' Takes the first seven characters of today's date in its string form. Under a
            ' yyyy/MM/dd date format this is the yyyy/MM text that sub前月, sub翌月 and subYMD_Get
            ' expect.
            txtYYYYMM.Text = Mid(Today(), 1, 7)

        Else

            txtTENPO.Enabled = True
            txtTENPO.Text = gintIni処理店舗
            gintTENPO = gintIni処理店舗

            ' Validation runs while the box is still enabled and before it is locked, so txtNM
            ' gets the store name.
            Call subTENPO_Get(False)

            txtTENPO.Enabled = False

            txtYYYYMM.Text = Mid(Today(), 1, 7)
            txtYYYYMM.SelectAll()
            txtYYYYMM.Enabled = True

            cmbKUBN.Focus()

        End If

    End Sub

    ''' <summary>
    ''' Fixes the output form's store condition to the configured store. The condition flag is False
    ''' here, unlike the all-stores branch in the F出力 handler.
    ''' </summary>
    Private Sub subiniTENPO_OUT()

        With gfrmYOSAN_Dsp

            .mblnInCond1_Flag = False
            .mstrInCond1_Name = "店舗:"
            .mlngInCond1_From = gintIni処理店舗
            .mlngInCond1_To = gintIni処理店舗

        End With
    End Sub
    Private Sub Frm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.ShiftKey Then
            CntFP.cntsubFP_Disp(2)
        ElseIf e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F24 Then
            ' Keys.F1 is 112, so subtracting 111 turns F1 through F24 into 1 through 24.
            CntFP.cntFkey_Down_Chk(e.KeyCode - 111)
        ElseIf e.KeyCode = Keys.Home Then

            Dim wintI As Integer

            ' The Tag of the focused control picks the definition entry. A control whose Tag is
            ' Nothing converts to 0 and so uses entry 0.
            wintI = CInt(Me.ActiveControl.Tag)

            If mudt項目Data(wintI).mintHome > 0 Then
                Call subHome_Key_Down(wintI)
            End If
        ElseIf e.KeyCode = Keys.Up Then

            ' Marks the next month check as cancelled, so moving up out of the month box does not
            ' run its validation.
            If Me.ActiveControl.Name = "txtYYYYMM" Then
                mblnChk_Cancel = True
            End If
        ElseIf e.KeyCode = Keys.Down Then

        ElseIf e.KeyCode = Keys.Left Then

            ' Left and Right in the focused month box step the month back or forward.
            If txtYYYYMM.Focused Then
                sub前月()
            End If

        ElseIf e.KeyCode = Keys.Right Then

            If txtYYYYMM.Focused Then
                sub翌月()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Appends "/01" to the yyyy/MM text, parses it with CDate and moves one month back. AddMonths
    ''' rolls the year, so January becomes December of the previous year. The result is cut back to
    ''' the first seven characters of its string form.
    ''' </summary>
    Private Sub sub前月()
        Dim w前月 As DateTime

        w前月 = CDate(txtYYYYMM.Text & "/01").AddMonths(-1)

        txtYYYYMM.Text = Mid(w前月, 1, 7)

    End Sub

    Private Sub sub翌月()
        Dim w翌月 As DateTime

        w翌月 = CDate(txtYYYYMM.Text & "/01").AddMonths(1)

        txtYYYYMM.Text = Mid(w翌月, 1, 7)

    End Sub

    ''' <summary>
    ''' Moves the grid cursor upward between the paired cells of a record. From a _YSO or amount
    ''' cell it goes to the _ZEN cell of the same row; from a _ZEN cell it goes to the _YSO cell of
    ''' the row above.
    ''' </summary>
    Private Sub subEL_UP()

        ' UP arrow KEY
        Dim wstrCell As String
        Dim wintRow As Integer

        wstrCell = mrsYOSAN.ActiveCellKey
        wintRow = mrsYOSAN.ActiveMRowIndex

        ' For the sales, purchase and gross-profit _ZEN cells, the first row has no row above, so
        ' the move is skipped there.
        If wstrCell = “URIAGE_ZEN” Or wstrCell = “SIIRE_ZEN” Or wstrCell = “ARARI_ZEN” Then
            If wintRow = 0 Then Exit Sub
        End If

        Select Case wstrCell

            Case “URIAGE_ZEN”
                mrsYOSAN.ActiveMRowIndex = wintRow - 1
                mrsYOSAN.ActiveCellKey = "URIAGE_YSO"
                mblncodeArrow = False
                Exit Sub

            Case "URIAGE_YSO", "URIAGE"
                mrsYOSAN.ActiveCellKey = "URIAGE_ZEN"
                mblncodeArrow = False
                Exit Sub

            Case “SIIRE_ZEN”
                mrsYOSAN.ActiveMRowIndex = wintRow - 1
                mrsYOSAN.ActiveCellKey = "SIIRE_YSO"
                mblncodeArrow = False
                Exit Sub

            Case "SIIRE_YSO", "SIIRE"
                mrsYOSAN.ActiveCellKey = "SIIRE_ZEN"
                mblncodeArrow = False
                Exit Sub

            Case “ARARI_ZEN”
                mrsYOSAN.ActiveMRowIndex = wintRow - 1
                mrsYOSAN.ActiveCellKey = "ARARI_YSO"
                mblncodeArrow = False
                Exit Sub

            Case "ARARI_YSO", "ARARI"
                mrsYOSAN.ActiveCellKey = "ARARI_ZEN"
                mblncodeArrow = False
                Exit Sub

            Case “ZAIKO_ZEN”
                mrsYOSAN.ActiveMRowIndex = wintRow - 1
                mrsYOSAN.ActiveCellKey = "ZAIKO_YSO"
                mblncodeArrow = False
                Exit Sub

            Case "ZAIKO_YSO", "ZAIKO"
                mrsYOSAN.ActiveCellKey = "ZAIKO_ZEN"
                mblncodeArrow = False
                Exit Sub

        End Select

    End Sub

    ''' <summary>
    ''' The inverse of subEL_UP. From a _YSO or amount cell the cursor goes to the next row's _ZEN
    ''' cell, and from a _ZEN cell to the _YSO cell of the same row.
    ''' </summary>
    Private Sub subEL_Down()

        ' Down arrow KEY
        Dim wstrCell As String
        Dim wintRow As Integer

        wstrCell = mrsYOSAN.ActiveCellKey
        wintRow = mrsYOSAN.ActiveMRowIndex

        Select Case wstrCell

            Case "URIAGE_YSO", "URIAGE"
                mrsYOSAN.ActiveCellKey = "URIAGE_ZEN"
                mrsYOSAN.ActiveMRowIndex = wintRow + 1
                mblncodeArrow = False
                Exit Sub

            Case “URIAGE_ZEN”
                mrsYOSAN.ActiveCellKey = "URIAGE_YSO"
                mblncodeArrow = False
                Exit Sub

            Case "SIIRE_YSO", "SIIRE"
                mrsYOSAN.ActiveMRowIndex = wintRow + 1
                mrsYOSAN.ActiveCellKey = "SIIRE_ZEN"
                mblncodeArrow = False
                Exit Sub

            Case “SIIRE_ZEN”
                mrsYOSAN.ActiveCellKey = "SIIRE_YSO"
                mblncodeArrow = False
                Exit Sub

            Case "ARARI_YSO", "ARARI"
                mrsYOSAN.ActiveMRowIndex = wintRow + 1
                mrsYOSAN.ActiveCellKey = "ARARI_ZEN"
                mblncodeArrow = False
                Exit Sub

            Case “ARARI_ZEN”
                mrsYOSAN.ActiveCellKey = "ARARI_YSO"
                mblncodeArrow = False
                Exit Sub

            Case "ZAIKO_YSO", "ARARI"
                mrsYOSAN.ActiveMRowIndex = wintRow + 1
                mrsYOSAN.ActiveCellKey = "ZAIKO_ZEN"
                mblncodeArrow = False
                Exit Sub

            Case “ZAIKO_ZEN”
                mrsYOSAN.ActiveCellKey = "ZAIKO_YSO"
                mblncodeArrow = False
                Exit Sub

        End Select

    End Sub

    Private Sub Frm_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp

        If e.KeyCode = Keys.ShiftKey Then
            CntFP.cntsubFP_Disp(1)
        End If

    End Sub

    ''' <summary>
    ''' Dispatches a function-key number from the panel. The mode keys only change mint処理区分 and the
    ''' colors, leaving entered values in place.
    ''' </summary>
    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down

        Select Case e

            Case F終了
                Me.Close()

            Case F中止
                Call subResetErr()
                Call sub画面初期化()

            Case Fフリー
                mint処理区分 = gintフリー処理
                Call sub処理区分画面設定()

            Case F新規
                mint処理区分 = gint新規処理
                Call sub処理区分画面設定()

            Case F変更
                mint処理区分 = gint変更処理
                Call sub処理区分画面設定()

            Case F削除
                mint処理区分 = gint削除処理
                Call sub処理区分画面設定()

            Case F出力

                ' Fills the shared output form's inputs and shows it modally. wfrm refers to
                ' gfrmYOSAN_Dsp, which subiniTENPO_OUT also writes.
                Dim wfrm As frmMate2_YOSAN_Out.mFrmMate2YOSAN_OUT

                wfrm = gfrmYOSAN_Dsp

                wfrm.mintInMode = 1  '出力モードになった
                wfrm.mintInMaster = 21 ' VB6の流れがあったので数字0と店舗を渡しているが、マスタコードはほとんど数字で良い、担当者用には文字が来るよう作っているがコード的に作れるかは未定。
                wfrm.mintInKaisya = gintIni会社
                mblnChk_Cancel = True

                ' Enables flags 1 to 50, so the output form's mblnIn有効 needs at least 51 entries.
                For wI = 1 To 50
                    wfrm.mblnIn有効(wI) = True
                Next

                If gintIni処理店舗 = 99999 Then
                    wfrm.mblnInCond1_Flag = True
                    wfrm.mstrInCond1_Name = "店舗:"
                    wfrm.mlngInCond1_From = 0
                    wfrm.mlngInCond1_To = 99999
                Else
                    Call subiniTENPO_OUT()

                End If

                wfrm.mblnInCond2_Flag = True
                wfrm.mstrInCond2_Name = "区分"
                wfrm.mlngInCond2_From = 1
                wfrm.mlngInCond2_To = 3

                wfrm.mblnInCond3_Flag = True
                wfrm.mstrInCond3_Name = "日付"
                ' Only the upper date bound is set. It is the month text plus "01" with the
                ' slashes removed, so yyyy/MM becomes the number yyyyMM01.
                wfrm.mlngInCond3_To = Replace(txtYYYYMM.Text & "01", "/", "")


                wfrm.mblnInCond4_Flag = True
                wfrm.mstrInCond4_Name = "季節"
                ' In Visual Basic a string compared with Nothing also equals "", so an empty
                ' season box gives the full range 0 to 99.
                If txtKISETU.Text = Nothing Then
                    wfrm.mlngInCond4_From = 0
                    wfrm.mlngInCond4_To = 99

                Else
                    wfrm.mlngInCond4_From = txtKISETU.Text
                    wfrm.mlngInCond4_To = txtKISETU.Text

                End If


                wfrm.ShowDialog()
                ' After the dialog closes, the form is put back into mode 0. Setting wfrm to
                ' Nothing only drops the local reference; gfrmYOSAN_Dsp stays alive.
                wfrm.mintInMode = 0
                wfrm = Nothing

            Case F検索 '検索
                Call sub検索()

            Case F実行

                Call subResetErr()

                ' When a box reports an input error, focus moves on instead of saving. In both
                ' branches the grid is re-enabled and the screen reset.
                If NnsTextBox.NnsTextBox.NnsErrValueSh = True Then
                    Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                Else

                    Call sub実行処理()
                End If

                mrsYOSAN.Enabled = True

                Call sub画面初期化()

            Case F担当 '担当者変更
                ' Cancels the pending field check, then opens the operator search through entry 0.
                mblnChk_Cancel = True
                subHome_Key_Down(0)

            Case F設定 '設定
                Dim wfrm As FrmSK1215_設定
                ' A new settings dialog is created each time, and the panel is redrawn afterwards.
                wfrm = New FrmSK1215_設定
                wfrm.ShowDialog()
                wfrm = Nothing
                CntFP.cntsubFP_Disp(1)


        End Select

        e = 0

    End Sub

    ''' <summary>
    ''' Clears mblnERR_On when it is set, which lets clicks select text again; it has no other
    ''' effect.
    ''' </summary>
    Private Sub subResetErr()

        If mblnERR_On = True Then

            mblnERR_On = False
            Exit Sub

        End If

    End Sub

    ''' <summary>
    ''' F11 searches only for the focused box. The store box uses entry 2's HOME value, and the
    ''' season box opens the season list.
    ''' </summary>
    Private Sub sub検索()
        '店舗
        If txtTENPO.Focused Then
            Call subHome_Key_Down(2)
        End If

        '季節検索
        If txtKISETU.Focused Then
            Call sb季節選択()
        End If

    End Sub
    ''' <summary>
    ''' Sets the back color, label color and label text for the current mode. Delete mode also
    ''' disables the grid, which the F12 handler enables again. Focus then returns to the last
    ''' control that was left.
    ''' </summary>
    Private Sub sub処理区分画面設定()
        Select Case mint処理区分

            Case gintフリー処理
                Me.BackColor = gcolBフリー
                lbl処理区分.ForeColor = gcolFフリー
                lbl処理区分.Text = gstrフリー処理

            Case gint新規処理
                Me.BackColor = gcolB新規
                lbl処理区分.ForeColor = gcolF新規
                lbl処理区分.Text = gstr新規処理

            Case gint変更処理
                Me.BackColor = gcolB変更
                lbl処理区分.ForeColor = gcolF変更
                lbl処理区分.Text = gstr変更処理

            Case gint削除処理
                Me.BackColor = gcolB削除
                lbl処理区分.ForeColor = gcolF削除
                lbl処理区分.Text = gstr削除処理
                mrsYOSAN.Enabled = False

            Case 出力
                Me.BackColor = gcolB印字
                lbl処理区分.ForeColor = gcolF印字
                lbl処理区分.Text = gstr印字処理

        End Select

        mconCONTROL.Focus()

    End Sub

    ''' <summary>
    ''' Picks the search target: 13 while a budget is in the grid, 15 when asked for tag 15,
    ''' otherwise the entry's mintHome. Target 15 with gintIni検索 equal to 1 opens the budget list.
    ''' Otherwise the master search runs only for the focused store box or target 14, and the season
    ''' list only for the focused season box. Example: F担当 with rows loaded gives 13, and with the
    ''' store box locked nothing opens unless the season box has focus.
    ''' </summary>
    Private Sub subHome_Key_Down(ByVal intTag As Integer)
        Dim wintHome As Integer

        If 0 < mrsYOSAN.MaxMRows Then
            wintHome = 13
        ElseIf intTag = 15 Then
            wintHome = 15

        Else
            wintHome = mudt項目Data(intTag).mintHome
        End If

        If wintHome = 15 And gintIni検索 = 1 Then
            Dim wFrm As New frmYOSAN_Out.mFrmYOSAN_OUT

            With wFrm

                .mblnInCond1_Flag = True
                .mstrInCond1_Name = "店舗:"
                .mlngInCond1_From = 0
                .mlngInCond1_To = 99999

                .mblnInCond2_Flag = True
                .mstrInCond2_Name = "区分"
                .mlngInCond2_From = 1
                .mlngInCond2_To = 3

                ' subSet_YMD fills the date range only when one bound is 0; otherwise the range
                ' from the last subGetDate call is reused.
                Call subSet_YMD()

                .mlngInCond3_From = gintDate_F
                .mlngInCond3_To = gintDate_T

                .mintInMode = 0
                .mintInMaster = wintHome
                .mintInKaisya = gintIni会社
                mblnChk_Cancel = True
                .mblnIn有効 = mbln有効
                .mbln選択 = True

                .ShowDialog()

                ' The With block holds its own reference to the form, so the statements after
                ' setting wFrm to Nothing still reach it.
                wFrm = Nothing

                .mbln選択 = False

                If .mblnOutFlag = True Then
                Else
                End If

            End With

            ' After the list closes, mintBoxNo is set to 3, whatever was chosen.
            mintBoxNo = 3
        Else

            If txtTENPO.Focused Or wintHome = 14 Then

                Call sb検索ByMasterGet(wintHome)

            End If

            '季節検索
            If txtKISETU.Focused Then
                Call sb季節選択()
            End If

        End If

    End Sub
    ''' <summary>
    ''' Opens the shared season list, copies its output code into the season box, then validates it
    ''' with subKISETU_Get. The code is copied without testing mblnOutFlag.
    ''' </summary>
    Private Sub sb季節選択()
        Dim wFrm As FrmKISETU_GET

        wFrm = gFrm季節

        With wFrm

            .mblnInCond1_Flag = True
            .mblnOutFlag = True
            .mintInKaisya = gintIni会社
            .mlngInCond1_From = 1
            .mlngInCond1_To = 9999999999999

            .ShowDialog()

            txtKISETU.Text = .mlngOutCD

            Call subKISETU_Get(True)

        End With
    End Sub

    ''' <summary>
    ''' Resets the shared master search form's two conditions and sets the master and company. For
    ''' master 3 it adds an all-stores condition, and it sizes the form to 500, or 525 when both
    ''' conditions are on. A chosen store goes into the store box; a chosen operator goes into the
    ''' header and is checked with its password.
    ''' </summary>
    Private Sub sb検索ByMasterGet(ByVal intMaster As Integer)

        Dim wFrmMs_Get As frmMASTER_GET.mfrmMASTER_GET

        wFrmMs_Get = gFrmMs_Get

        With wFrmMs_Get

            .mblnInCond1_Flag = False
            .mstrInCond1_Name = ""
            .mlngInCond1_From = 0
            .mlngInCond1_To = 0
            .mblnInCond2_Flag = False
            .mstrInCond2_Name = ""
            .mlngInCond2_From = 0
            .mlngInCond2_To = 0

            .mintInMaster = intMaster
            .mintInKaisya = gintIni会社

            ' Cancels the field check that the focus change to the dialog would trigger.
            mblnChk_Cancel = True

            Select Case .mintInMaster
                Case 3
                    .mblnInCond1_Flag = True
                    .mstrInCond1_Name = "店舗:"
                    .mlngInCond1_From = 0
                    .mlngInCond1_To = 99999

            End Select

            If .mblnInCond1_Flag = True Then

                .Height = 500
                If .mblnInCond2_Flag = True Then

                    .Height = 525
                End If
            End If

            .ShowDialog()

            If .mblnOutFlag = True Then

                Select Case .mintInMaster

                    Case 3

                        txtTENPO.Text = .mlngOutCD.ToString
                        txtNM.Text = .mstrOutNM

                        txtTENPO.SelectAll()
                        txtTENPO.Focus()

                    Case 14

                        CntHP.mcntHP_NAME(8) = .mlngOutCD
                        ' The cancel flag set before the dialog is cleared, so subTANTO_Get really
                        ' checks the chosen operator.
                        mblnChk_Cancel = False
                        Call subTANTO_Get(True)

                End Select

            Else
                ' When the operator search is closed without a choice, the panel is redrawn from
                ' Fkey.
                If intMaster = 14 Then
                    Call subFkey_Function()
                End If
            End If

        End With

    End Sub
    ''' <summary>
    ''' When either bound of the date range is still 0, fills the month box as yyyy/MM from the
    ''' first six digits of gintSTART_Date. It then recomputes the range through subGetDate, which
    ''' reads the month box.
    ''' </summary>
    Sub subSet_YMD()
        Dim wintS As Integer
        Dim wstrM As String

        wintS = CInt(Mid(gintSTART_Date, 1, 4))

        If gintDate_F = 0 Or gintDate_T = 0 Then

            wstrM = Mid(gintSTART_Date, 1, 4) & "/" & Mid(gintSTART_Date, 5, 2)
            txtYYYYMM.Text = wstrM

            Call subGetDate(wintS)

        End If
    End Sub

    ''' <summary>
    ''' Validates the header operator; blnCheck True adds a password prompt when the operator has a
    ''' nonzero password. A failed check writes a message into header slot 9 and reopens the
    ''' operator search, whose choice calls this routine again with blnCheck True. The header is
    ''' redrawn and the cancel flag cleared at the end.
    ''' </summary>
    Private Sub subTANTO_Get(ByVal blnCheck As Boolean)

        mblnERR_On = True

        If mblnChk_Cancel = False Then

            Dim wblnFlag As Boolean
            Dim wlngTanto As Long

            ' The header slot is converted implicitly to Long.
            wlngTanto = CntHP.mcntHP_NAME(8)

            gobjTANTO.mintKAISYA = gintIni会社
            gobjTANTO.mlngCD = wlngTanto

            wblnFlag = gobjTANTO.fncTANTO_Check()

            If wblnFlag = True Then

                If blnCheck = False Then
                    Call subTANTO_OK(wlngTanto)
                Else

                    If gobjTANTO.mintPassWord = 0 Then
                        Call subTANTO_OK(wlngTanto)
                    Else

                        gobjPassWord.ShowDialog()
                        ' The password form's value is compared with the operator's stored number.
                        ' A mismatch sends the user back to the operator search.
                        If gobjTANTO.mintPassWord = gobjPassWord.mintPassWord Then
                            Call subTANTO_OK(wlngTanto)
                        Else
                            MsgBox("パスワードが違います。担当者入力できません")

                            mblnERR_On = True
                            subHome_Key_Down(0)

                        End If
                    End If

                End If

            Else
                CntHP.mcntHP_NAME(9) = "担当者未登録"
                mblnERR_On = True
                subHome_Key_Down(0)
            End If

        End If

        CntHP.mcntHP_Disp()
        mblnChk_Cancel = False

    End Sub

    ''' <summary>
    ''' Stores the accepted operator in the header and the globals, and moves focus to the store box
    ''' or the next control after it. It then lays out the input boxes again.
    ''' </summary>
    Private Sub subTANTO_OK(ByVal lngTanto As Long)

        CntHP.mcntHP_NAME(8) = lngTanto
        CntHP.mcntHP_NAME(9) = gobjTANTO.mstrTANTO_Name

        glngIni担当者 = lngTanto
        gintIni担当Level = gobjTANTO.mintLevel

        mblnERR_On = False

        If txtTENPO.Enabled = True Then

            txtTENPO.Focus()

        Else

            '通常処理
            Me.SelectNextControl(Me.txtTENPO, True, True, True, True)

        End If

        Call sub画面項目セット処理()

    End Sub

    ''' <summary>
    ''' Runs the check for the box being left, chosen by its Tag; boxes with Tag 0 or 1 and empty
    ''' boxes are skipped. Leaving the season box with a valid season whose name was found starts
    ''' subMAIN, so the category and month must be set before then.
    ''' </summary>
    Private Sub subTextBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTENPO.LostFocus, txtYYYYMM.LostFocus, txtKUBN.LostFocus, txtKISETU.LostFocus

        Dim wintIndex As Integer
        Const wintTENPO As Integer = 2
        Const wintKBN As Integer = 3
        Const wintYYYYMM As Integer = 4
        Const wintKISETU As Integer = 5
        Dim rControl As NnsTextBox.NnsTextBox

        rControl = CType(sender, NnsTextBox.NnsTextBox)

        wintIndex = CInt(rControl.Tag)

        If wintIndex <= 1 Then Exit Sub

        If cntTextBox(wintIndex).Text = "" Then
            Exit Sub
        End If

        Select Case wintIndex

            Case wintTENPO
                Call subTENPO_Get(False)

            Case wintKBN
                Call subKUBN_Get(False)

            Case wintYYYYMM
                Call subYMD_Get(False)

            Case wintKISETU
                Call subKISETU_Get(False)

                If txtKISETU.NnsErrValue = True Then Exit Sub

                If Me.txtKISETUnm.Text = "" Then Exit Sub

                Call subMAIN()

        End Select

    End Sub

    ''' <summary>
    ''' Converts the store box to gintTENPO and checks it with gobjTENPO. On success the name is
    ''' shown and mblnERR_On cleared; otherwise txtNM shows 店舗未登録 and the text is selected.
    ''' Cancelled or already-flagged input skips the check.
    ''' </summary>
    Private Sub subTENPO_Get(ByVal ERR_OK As Boolean)

        mblnERR_On = True

        If mblnChk_Cancel = False And txtTENPO.NnsErrValue = False Then

            If txtTENPO.Text = Nothing Then
                txtTENPO.Focus()
                mblnERR_On = True

            Else

                Dim wblnFlag As Boolean

                gintTENPO = txtTENPO.Text

                gobjTENPO.mintKAISYA = gintIni会社
                gobjTENPO.mintCD = gintTENPO

                wblnFlag = gobjTENPO.fncTENPO_Check()

                If wblnFlag = True Then
                    txtTENPO.Text = gintTENPO
                    txtNM.Text = gobjTENPO.mstrTENPO_Name
                    mblnERR_On = False

                Else

                    txtNM.Text = "店舗未登録"

                    txtTENPO.SelectAll()

                End If

            End If

        End If

        mblnChk_Cancel = False

    End Sub

    ''' <summary>
    ''' Choosing a category sets gintKUBN at once and moves on to the month box.
    ''' </summary>
    Private Sub cmbKUBN_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbKUBN.SelectedIndexChanged
        Call subKUBN_Get(True)
        txtYYYYMM.Focus()
    End Sub

    ''' <summary>
    ''' Maps the selected index 0, 1 or 2 to gint部門, gint仕入先 or gint担当者. The text checks apply only
    ''' when the box text is exactly 1, 2 or 3, which the preset item texts never are. With index -1
    ''' and any other text, gintKUBN keeps its value.
    ''' </summary>
    Private Sub subKUBN_Get(ByVal ERR_OK As Boolean)
        Select Case cmbKUBN.SelectedIndex

            Case 0
                gintKUBN = gint部門
            Case 1
                gintKUBN = gint仕入先
            Case 2
                gintKUBN = gint担当者
        End Select

        If cmbKUBN.Text = "1" Then
            gintKUBN = gint部門
        End If
        If cmbKUBN.Text = "2" Then
            gintKUBN = gint仕入先
        End If
        If cmbKUBN.Text = "3" Then
            gintKUBN = gint担当者
        End If

    End Sub
    ''' <summary>
    ''' An empty month box is first filled by subSet_YMD. gintYMD is the month text with 01 appended
    ''' and the slashes removed, so yyyy/MM becomes yyyyMM01.
    ''' </summary>
    Private Sub subYMD_Get(ByVal ERR_OK As Boolean)

        mblnERR_On = True

        If txtYYYYMM.Text = "" Then

            subSet_YMD()

        End If

        If mblnChk_Cancel = False And txtYYYYMM.NnsErrValue = False Then

            If txtYYYYMM.Text = Nothing Then
                txtYYYYMM.Focus()
                mblnERR_On = True

            Else

                gintYMD = (txtYYYYMM.Text & "01").Replace("/", "")

            End If

        End If
        mblnChk_Cancel = False

    End Sub

    ''' <summary>
    ''' Checks the season code and looks up its name. On success txtKISETUnm gets the name and
    ''' mblnERR_On is cleared. A cancelled or flagged entry returns at once, leaving mblnChk_Cancel
    ''' True for the next check.
    ''' </summary>
    Private Sub subKISETU_Get(ByVal ERR_OK As Boolean)

        mblnERR_On = True
        Dim wblnFlag As Boolean
        Dim wstrName As String = Nothing

        If mblnChk_Cancel = True Or txtKISETU.NnsErrValue = True Then Exit Sub

        If txtKISETU.Text = Nothing Then

            txtKISETU.Focus()

            mblnERR_On = True

        Else

            gintKISETU = txtKISETU.Text.Replace("/", "")
            ' The box is rewritten from the converted number, so input such as 01 is shown as 1.
            txtKISETU.Text = gintKISETU

            gobjSNAME.mintKaisya = gintIni会社

            wblnFlag = gobjMySYSTM.fncKisetuName_get(wstrName)

            If wblnFlag = True Then

                txtKISETUnm.Text = wstrName

                mblnERR_On = False

            Else
                txtKISETUnm.Text = ""

                txtKISETU.SelectAll()

            End If

        End If

        mblnChk_Cancel = False

    End Sub

    ''' <summary>
    ''' Loads the master list for the category, which sets gintMAXCD, then checks for an existing
    ''' budget. sub判定_Get or sub判定_Noget fixes the mode and keys, the grid is filled and the mode
    ''' remembered. With gintKUBN at 0, no master is loaded and gintMAXCD keeps its previous value.
    ''' </summary>
    Private Sub subMAIN()

        lblMemo1.Text = ""

        Select Case gintKUBN

            Case gint部門
                Call subKubn_Bumon()

            Case gint仕入先
                Call subKubn_Siire()

            Case gint担当者
                Call subKubn_Tanto()

        End Select

        Dim wblnRet As Boolean

        gintKAISYA = gintIni会社
        gobjMySYSTM.mlngCD = glngCD

        wblnRet = fncYOSAN_Rec_Chk()
        If wblnRet = True Then '.予算データあり

            Call sub判定_Get()

        Else '.予算データなし

            Call sub判定_Noget()

        End If

        ' The grid is filled even when sub判定_Get or sub判定_Noget rejected the mode with a message.
        Call sub予算内容表示(wblnRet)

        mint処理区分Stock = mint処理区分

    End Sub

    ''' <summary>
    ''' Loads all departments with codes 1 to 99999 for the company. The returned wintMaxCD becomes
    ''' gintMAXCD, the last row index used by the grid loops.
    ''' </summary>
    Private Sub subKubn_Bumon()

        Dim wintMaxCD As Integer

        gobjBUMON.sub部門_Clear_All()
        gobjBUMON.mintKaisya = gintIni会社
        gobjBUMON.mintCD_from = "1"
        gobjBUMON.mintCD_to = "99999"

        gobjBUMON.fncBUMON_Select(wintMaxCD)

        gintMAXCD = wintMaxCD

    End Sub

    ''' <summary>
    ''' Supplier version of subKubn_Bumon, over codes 1 to 999999.
    ''' </summary>
    Private Sub subKubn_Siire()

        Dim wintMaxCD As Integer

        gobjSIIRE.sub_Clear_All()
        gobjSIIRE.mintKAISYA = gintIni会社
        gobjSIIRE.mintCD_from = "1"
        gobjSIIRE.mintCD_to = "999999"

        gobjSIIRE.fncSIIRE_Select(wintMaxCD)

        gintMAXCD = wintMaxCD

    End Sub

    ''' <summary>
    ''' Operator version of subKubn_Bumon, over codes 1 to 999999999.
    ''' </summary>
    Private Sub subKubn_Tanto()

        Dim wintMaxCD As Integer

        gobjTANTO.sub_Clear_All()
        gobjTANTO.mintKAISYA = gintIni会社
        gobjTANTO.mlngCD_from = "1"
        gobjTANTO.mlngCD_to = "999999999"

        gobjTANTO.fncTANTO_Select(wintMaxCD)

        gintMAXCD = wintMaxCD

    End Sub

    ''' <summary>
    ''' Returns True when fnc予算_get2 leaves gdecRec above 0; gdtbYOSAN then holds those rows for
    ''' sub予算内容表示.
    ''' </summary>
    Private Function fncYOSAN_Rec_Chk() As Boolean

        Call gobjMySYSTM.fnc予算_get2()

        If 0 < gdecRec Then

            Return True

        Else
            Return False

        End If

    End Function

    ''' <summary>
    ''' A budget exists. Free mode becomes change, and change and delete keep their mode; new mode
    ''' is refused with a message and the store box is cleared. When the mode is accepted, the
    ''' header inputs are locked and only F3, F7, F8 and F12 stay enabled.
    ''' </summary>
    Private Sub sub判定_Get()

        If mint処理区分 = gintフリー処理 Or mint処理区分 = gint変更処理 Or mint処理区分 = gint削除処理 Then

            If mint処理区分 = gintフリー処理 Then
                mint処理区分 = gint変更処理
            End If

            Call sub処理区分画面設定()

            Fkey(F中止) = True        ' F3
            Fkey(F変更) = True        ' F7
            Fkey(F削除) = True        ' F8

            Fkey(F実行) = True        ' F12
            Fkey(F終了) = False
            Fkey(Fフリー) = False
            Fkey(F新規) = False
            Fkey(F出力) = False
            Fkey(F検索) = False
            Fkey(F担当) = False
            Fkey(F設定) = False

            Call subFkey_Function()

            mblnERR_On = False
            txtTENPO.Enabled = False
            cmbKUBN.Enabled = False
            txtYYYYMM.Enabled = False
            txtKISETU.Enabled = False

            CntFP.mcntFPstrMsg = ""
            CntFP.cntsubFP_Disp(5)

        Else
            MsgBox("すでに予算登録済みです。", MsgBoxStyle.OkOnly, "注意")
            mblnERR_On = True
            txtTENPO.Text = ""
            txtTENPO.Focus()
        End If

    End Sub

    ''' <summary>
    ''' No budget exists. Free or new mode becomes new, the header inputs are locked and only F3 and
    ''' F12 stay enabled; change and delete are refused with a message.
    ''' </summary>
    Private Sub sub判定_Noget()

        If mint処理区分 = gintフリー処理 Or mint処理区分 = gint新規処理 Then

            mint処理区分 = gint新規処理
            Call sub処理区分画面設定()

            Fkey(F中止) = True        ' F3
            Fkey(F実行) = True        ' F12
            Fkey(F終了) = False
            Fkey(Fフリー) = False
            Fkey(F新規) = False
            Fkey(F変更) = False
            Fkey(F削除) = False
            Fkey(F出力) = False
            Fkey(F検索) = False
            Fkey(F担当) = False
            Fkey(F設定) = False

            mblnERR_On = False

            txtTENPO.Enabled = False
            txtNM.Enabled = False
            txtYYYYMM.Enabled = False
            txtKISETU.Enabled = False
            cmbKUBN.Enabled = False

            Call subFkey_Function()

            txtTENPO.Focus()

            CntFP.mcntFPstrMsg = ""
            CntFP.cntsubFP_Disp(5)

        Else

            MsgBox("予算は未登録です。", MsgBoxStyle.OkOnly, "注意")
            mblnERR_On = True
            txtTENPO.Focus()

        End If

    End Sub

    Private Sub sub予算内容表示(ByVal blnRet As Boolean)

        ' mudtStock gets gintMAXCD + 1 entries (0 to gintMAXCD), one per grid row filled below.
        ' subStock_Chk reads it at the same indexes.
        ReDim mudtStock(gintMAXCD)

        Me.Refresh()

        ' The grid is hidden while rows are written, and shown again once last year's figures are
        ' in.
        mrsYOSAN.Visible = False
        mrsYOSAN.AllowUserToAddMRows = True

        Dim wDTRow As DataRow

        Dim wI As Integer
        Dim wJ As Integer
        Dim wintRow As Integer
        Dim wCD As Long
        Dim wCD_DB As Long

        ' Rows are filled only when there is a code (gintMAXCD 0 or more). The loop includes
        ' gintMAXCD, so it is treated as the last row index, not as a count.
        If gintMAXCD >= 0 Then
            For wI = 0 To gintMAXCD

                wintRow = wI

                Call subCD_Rec(wI, wCD)

                If blnRet = True Then
                    ' Each code is matched by a linear scan of the gdecRec budget rows, and the
                    ' first matching CD wins. A code with no budget row shows zeros.
                    gdecURIAGE = 0
                    gdecSIIRE = 0
                    gdecARARI = 0
                    gdecZAIKO = 0
                    For wJ = 0 To gdecRec - 1

                        wDTRow = gdtbYOSAN.Rows(wJ)

                        wCD_DB = wDTRow("CD")

                        If wCD = wCD_DB Then

                            ' CInt rounds each amount to a whole number, with halves going to the
                            ' even neighbour.
                            gdecURIAGE = CInt(wDTRow("URIAGE"))
                            gdecSIIRE = CInt(wDTRow("SIIRE"))
                            gdecARARI = CInt(wDTRow("ARARI"))
                            gdecZAIKO = CInt(wDTRow("ZAIKO"))

                            Exit For

                        End If

                    Next
                Else
                    gdecURIAGE = 0
                    gdecSIIRE = 0
                    gdecARARI = 0
                    gdecZAIKO = 0
                End If

                Call subYosan_Rec(wintRow)
                Call subSTOCK_Set(wI)

                ' The progress bar's maximum is gintMAXCD, and its current value is the row just
                ' filled.
                CntFP.mcntFPintPbar(0) = gintMAXCD
                CntFP.mcntFPintPbar(1) = wI
                CntFP.cntsubFP_Disp(6)

            Next
        End If

        gobjYOSAN.mintKAISYA = gintIni会社
        gobjYOSAN.mintTENPO = gintTENPO
        gobjYOSAN.mintKUBN = gintKUBN
        gobjYOSAN.mintYYYYMM = gintYYYYMM
        gobjYOSAN.mlngCD = glngCD

        ' Computes this month's date range, and last year's range in gintLastDate_F and
        ' gintLastDate_T, which the aggregation queries below use.
        Call subGetDate(gintYYYYMM)

        gobjYOSAN.mintDate_F = gintDate_F
        gobjYOSAN.mintDate_T = gintDate_T
        gobjYOSAN.mintYMD = gintYMD

        Select Case gintKUBN

            Case gint部門
                Call subBumon_Yosan()
            Case gint仕入先
                Call subSIIRE_Yosan()
            Case gint担当者
                Call subTANTO_Yosan()

        End Select

        ' Must follow the aggregation calls, since it reads gDBTable1 to gDBTable3 and their row
        ' counts.
        Call subLastYear()

        CntFP.mcntFPintPbar(0) = gintMAXCD
        ' wintRow is the last filled row, or 0 when no row was filled.
        CntFP.mcntFPintPbar(1) = wintRow
        CntFP.cntsubFP_Disp(6)

        mrsYOSAN.Visible = True

        CntFP.mcntFPintPbar(0) = 0
        CntFP.cntsubFP_Disp(6)

        mrsYOSAN.Focus()


    End Sub
    ''' <summary>
    ''' Writes the code and name of master entry intRow into grid row intRow and returns the code;
    ''' the master arrays and the grid rows share indexes. For an unmatched category, lngCD is left
    ''' as passed in.
    ''' </summary>
    Private Sub subCD_Rec(ByVal intRow As Integer, ByRef lngCD As Long)
        Select Case gintKUBN

            Case gint部門
                With gobjBUMON

                    mrsYOSAN.Item(intRow, "CD").Value = .mudtBUMON(intRow).mintCD
                    mrsYOSAN.Item(intRow, "NM").Value = .mudtBUMON(intRow).mstrNM
                    lngCD = .mudtBUMON(intRow).mintCD

                End With

            Case gint仕入先
                With gobjSIIRE

                    mrsYOSAN.Item(intRow, "CD").Value = .mudtSIIRE(intRow).mintCD
                    mrsYOSAN.Item(intRow, "NM").Value = .mudtSIIRE(intRow).mstrNM
                    lngCD = .mudtSIIRE(intRow).mintCD

                End With

            Case gint担当者
                With gobjTANTO

                    mrsYOSAN.Item(intRow, "CD").Value = .mudtTANTO(intRow).mlngCD
                    mrsYOSAN.Item(intRow, "NM").Value = .mudtTANTO(intRow).mstrNM
                    lngCD = .mudtTANTO(intRow).mlngCD

                End With

        End Select


    End Sub

    ''' <summary>
    ''' Runs right after subYosan_Rec for the same row, so the snapshot holds the stored budget
    ''' rather than user edits.
    ''' </summary>
    Private Sub subSTOCK_Set(ByVal intRow As Integer)

        With mrsYOSAN

            ' This snapshot of the loaded values is what subStock_Chk compares against at save
            ' time. A row nobody edited gets its skip flag set.
            mudtStock(intRow).mlngCD = .Item(intRow, "CD").Value
            mudtStock(intRow).mdecURIAGE = .Item(intRow, "URIAGE").Value
            mudtStock(intRow).mdecSIIRE = .Item(intRow, "SIIRE").Value
            mudtStock(intRow).mdecARARI = .Item(intRow, "ARARI").Value
            mudtStock(intRow).mdecZAIKO = .Item(intRow, "ZAIKO").Value

        End With
    End Sub

    ''' <summary>
    ''' Writes the four amounts from the global work values. Percentage cells get " " as their text,
    ''' while previous-year cells get " " as their value.
    ''' </summary>
    Private Sub subYosan_Rec(ByVal intRow As Integer)

        With mrsYOSAN

            .Item(intRow, "URIAGE").Value = gdecURIAGE
            .Item(intRow, "SIIRE").Value = gdecSIIRE
            .Item(intRow, "ARARI").Value = gdecARARI
            .Item(intRow, "ZAIKO").Value = gdecZAIKO
            ' A single space marks an empty percentage cell, and fncPercent tests for it.
            ' Previous-year cells are blanked the same way until subLastYear fills them.
            .Item(intRow, "URIAGE_YSO").Text = " "
            .Item(intRow, "SIIRE_YSO").Text = " "
            .Item(intRow, "ARARI_YSO").Text = " "
            .Item(intRow, "ZAIKO_YSO").Text = " "

            .Item(intRow, "URIAGE_ZEN").Value = " "
            .Item(intRow, "SIIRE_ZEN").Value = " "
            .Item(intRow, "ARARI_ZEN").Value = " "
            .Item(intRow, "ZAIKO_ZEN").Value = " "

        End With

    End Sub

    ''' <summary>
    ''' Copies last year's aggregated figures into the _ZEN cells. For each table row, column 1 is
    ''' the code, matched against the grid's CD column, and the first matching grid row receives the
    ''' values; grid codes with no table row keep " ". For sales, URIAGE_ZEN gets column 3 and
    ''' ARARI_ZEN gets column 3 minus column 2, so 5000 and 3000 give 2000.
    ''' </summary>
    Private Sub subLastYear()

        Dim wDTRow As DataRow
        Dim wI As Integer

        Dim wJ As Integer
        Dim w本年CD As Integer
        Dim w本年金額 As Integer
        Dim w本Rec As Integer
        Dim w前Rec As Integer

        With gDBTable1

            For wJ = 0 To mdecRec_Cnt_U - 1

                wDTRow = .Rows(wJ)
                w本年CD = wDTRow.Item(1)
                w本年金額 = wDTRow.Item(2)
                w前Rec = wDTRow.Item(3)

                For wI = 0 To gintMAXCD

                    w本Rec = mrsYOSAN.Item(wI, "CD").Value

                    If w本年CD = w本Rec Then

                        mrsYOSAN.Item(wI, "URIAGE_ZEN").Value = w前Rec
                        mrsYOSAN.Item(wI, "ARARI_ZEN").Value = w前Rec - w本年金額
                        Exit For

                    End If

                Next

            Next

        End With

        With gDBTable2

            For wJ = 0 To mdecRec_Cnt_S - 1

                wDTRow = .Rows(wJ)
                w本年CD = wDTRow.Item(1)
                w前Rec = wDTRow.Item(2)

                For wI = 0 To gintMAXCD

                    w本Rec = mrsYOSAN.Item(wI, "CD").Value

                    If w本年CD = w本Rec Then

                        mrsYOSAN.Item(wI, "SIIRE_ZEN").Value = w前Rec
                        Exit For

                    End If

                Next

            Next

        End With

        With gDBTable3

            For wJ = 0 To mdecRec_Cnt_Z - 1

                wDTRow = .Rows(wJ)
                w本年CD = wDTRow.Item(1)
                w前Rec = wDTRow.Item(2)

                For wI = 0 To gintMAXCD

                    w本Rec = mrsYOSAN.Item(wI, "CD").Value

                    If w本年CD = w本Rec Then

                        mrsYOSAN.Item(wI, "ZAIKO_ZEN").Value = w前Rec
                        Exit For

                    End If

                Next

            Next

        End With

    End Sub

    ''' <summary>
    ''' Recalculates a budget amount when the user leaves a percentage cell: last year's figure
    ''' times the percentage, divided by 100 with integer division. Example: URIAGE_ZEN 999 and 110%
    ''' give 999 × 110 = 109890, then 1098. CLng rounds the percentage first, halves to even, so
    ''' 102.5 counts as 102. A blank last-year cell reads as 0 through Val.
    ''' </summary>
    Private Sub mrsYOSAN_LeaveCell(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.MLeaveCellEventArgs) Handles mrsYOSAN.LeaveCell

        Dim wdecPercent As Decimal
        Dim wCD As Long
        Dim wdecWorkZEN As Decimal
        Dim wintRow As Integer
        Dim wstrCellKEY As String

        wintRow = mrsYOSAN.ActiveMRowIndex

        wstrCellKEY = mrsYOSAN.ActiveCellKey
        wCD = 0
        wdecWorkZEN = 0
        wdecPercent = 0

        ' There is no active row, so there is nothing to compute.
        If wintRow < 0 Then Exit Sub

        If mblncodeArrow = True Then
            Exit Sub

        End If

        With mrsYOSAN

            Select Case wstrCellKEY

                Case "CD"

                    wCD = .Item(wintRow, "CD").Value

                Case "URIAGE_YSO" '売上

                    wdecWorkZEN = Val(.Item(wintRow, "URIAGE_ZEN").Value)
                    If fncPercent(wintRow, wstrCellKEY, wdecPercent) = True Then
                        If .Item(wintRow, "URIAGE").Value IsNot "" Then
                            .Item(wintRow, "URIAGE").Value = CLng(wdecWorkZEN) * CLng(wdecPercent) \ 100
                        End If
                    End If

                Case "SIIRE_YSO" '仕入

                    wdecWorkZEN = Val(.Item(wintRow, "SIIRE_ZEN").Value)
                    If fncPercent(wintRow, wstrCellKEY, wdecPercent) = True Then

                        If .Item(wintRow, "SIIRE").Value IsNot "" Then
                            .Item(wintRow, "SIIRE").Value = CLng(wdecWorkZEN) * CLng(wdecPercent) \ 100

                        End If

                    End If

                Case "ARARI_YSO" '粗利

                    wdecWorkZEN = Val(.Item(wintRow, "ARARI_ZEN").Value)
                    If fncPercent(wintRow, wstrCellKEY, wdecPercent) = True Then

                        If .Item(wintRow, "ARARI").Value IsNot "" Then
                            .Item(wintRow, "ARARI").Value = CLng(wdecWorkZEN) * CLng(wdecPercent) \ 100

                        End If

                    End If

                Case "ZAIKO_YSO"

                    wdecWorkZEN = Val(.Item(wintRow, "ZAIKO_ZEN").Value)
                    If fncPercent(wintRow, wstrCellKEY, wdecPercent) = True Then

                        If .Item(wintRow, "ZAIKO").Value IsNot "" Then
                            .Item(wintRow, "ZAIKO").Value = CLng(wdecWorkZEN) * CLng(wdecPercent) \ 100

                        End If

                    End If

            End Select

        End With
    End Sub

    ''' <summary>
    ''' Returns False for the single-space placeholder. Otherwise it strips any %, parses the number
    ''' into decWorkYSO and rewrites the cell with exactly one trailing %, so 110 and 110% both show
    ''' as 110%.
    ''' </summary>
    Private Function fncPercent(ByVal intRow As Integer, ByVal strCellKey As String, ByRef decWorkYSO As Decimal) As Boolean
        If mrsYOSAN.Item(intRow, strCellKey).Text = " " Then
            Return False
        End If

        decWorkYSO = CDec(Replace(mrsYOSAN.Item(intRow, strCellKey).Text, "%", ""))

        mrsYOSAN.Item(intRow, strCellKey).Text = Replace(mrsYOSAN.Item(intRow, strCellKey).Text, "%", "")
        mrsYOSAN.Item(intRow, strCellKey).Text &= "%"

        Return True

    End Function

    ''' <summary>
    ''' Moves the active cell from a percentage cell to its amount cell and cancels the leave.
    ''' </summary>
    Private Sub subFOCUS(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.MLeaveCellEventArgs)
        Dim wintRow As Integer
        Dim wstrCellKEY As String

        wintRow = mrsYOSAN.ActiveMRowIndex
        wstrCellKEY = mrsYOSAN.ActiveCellKey

        Select Case wstrCellKEY

            Case "URIAGRE_YSO" '売上
                mrsYOSAN.ActiveCellKey = "URIAGRE"
            Case "SIIRE_YSO" '仕入
                mrsYOSAN.ActiveCellKey = "SIIRE"
            Case "ARARI_YSO" '粗利
                mrsYOSAN.ActiveCellKey = "ARARI"

        End Select

        e.Cancel = True

    End Sub

    ''' <summary>
    ''' Stops user row addition once the grid reaches 1000 rows.
    ''' </summary>
    Private Sub mrsYOSAN_MRowInserted(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.MRowInsertedEventArgs) Handles mrsYOSAN.MRowInserted

        If mrsYOSAN.MaxMRows >= 1000 Then

            mrsYOSAN.AllowUserToAddMRows = False

        End If

    End Sub

    ''' <summary>
    ''' Rebuilds gobjYOSAN.mudtYOSAN with one entry per grid row from 0 to gintMAXCD, growing the
    ''' array by one on each pass, and flags each entry through subStock_Chk. CInt rounds the
    ''' amounts the same way as at load time.
    ''' </summary>
    Private Sub sub内容格納()
        Dim wintRow As Integer

        For wintRow = 0 To gintMAXCD

            ReDim Preserve gobjYOSAN.mudtYOSAN(wintRow)

            With gobjYOSAN
                .mudtYOSAN(wintRow).mintTENPO = gintTENPO
                .mudtYOSAN(wintRow).mintKUBN = gintKUBN
                .mudtYOSAN(wintRow).mintYMD = gintYMD
                .mudtYOSAN(wintRow).mlngCD = mrsYOSAN.Item(wintRow, "CD").Value
                .mudtYOSAN(wintRow).mdecURIAGE = CInt(mrsYOSAN.Item(wintRow, "URIAGE").Value)
                .mudtYOSAN(wintRow).mdecSIIRE = CInt(mrsYOSAN.Item(wintRow, "SIIRE").Value)
                .mudtYOSAN(wintRow).mdecARARI = CInt(mrsYOSAN.Item(wintRow, "ARARI").Value)
                .mudtYOSAN(wintRow).mdecZAIKO = CInt(mrsYOSAN.Item(wintRow, "ZAIKO").Value)
            End With

            Call subStock_Chk(wintRow)

        Next

    End Sub

    ''' <summary>
    ''' An entry whose four amounts all equal the loaded snapshot gets mblnSkipFlag True. A change
    ''' to any one of them, say URIAGE from 1000 to 1100, clears it.
    ''' </summary>
    Private Sub subStock_Chk(ByVal intIndex As Integer)

        If (gobjYOSAN.mudtYOSAN(intIndex).mdecURIAGE = mudtStock(intIndex).mdecURIAGE _
        And gobjYOSAN.mudtYOSAN(intIndex).mdecSIIRE = mudtStock(intIndex).mdecSIIRE _
                 And gobjYOSAN.mudtYOSAN(intIndex).mdecARARI = mudtStock(intIndex).mdecARARI _
        And gobjYOSAN.mudtYOSAN(intIndex).mdecZAIKO = mudtStock(intIndex).mdecZAIKO) Then

            gobjYOSAN.mudtYOSAN(intIndex).mblnSkipFlag = True
        Else

            gobjYOSAN.mudtYOSAN(intIndex).mblnSkipFlag = False

        End If

    End Sub
    ''' <summary>
    ''' Selects the clicked box's text unless a field check is failing.
    ''' </summary>
    Private Sub subTextBox_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If mblnERR_On = True Then Exit Sub
        CType(sender, TextBox).SelectAll()
    End Sub
    ''' <summary>
    ''' Minimizes the aggregation form, then fills gDBTable1 with last year's sales and gDBTable2
    ''' with last year's purchases for the departments. It runs subZaiko2 for stock.
    ''' </summary>
    Private Sub subBumon_Yosan()

        gFrm集計明細.WindowState = FormWindowState.Minimized

        Call subUriage()

        Call subSiire()

        Call subZaiko2()

    End Sub

    ''' <summary>
    ''' Sets up the shared aggregation form. subPara_new resets its parameters, which are then read
    ''' into the global arrays, edited and written back before the modal run. The filter covers last
    ''' year's date range, the current store, the codes from the first to the last loaded
    ''' department, and the season. Results come back in gudtOutTable_1 and gintRowCo.
    ''' </summary>
    Private Sub subUriage()


        Dim wFrm As Frm集計明細.mFrm集計明細

        wFrm = gFrm集計明細

        mdecRec_Cnt_U = 0

        Call wFrm.subPara_new()

        wFrm.gintBaraType = 0
        wFrm.gintDataTableNo = 1

        gPara基本 = wFrm.gPara基本
        gPara明細 = wFrm.gPara明細
        gPara取得 = wFrm.gPara取得

        gPara基本(1).blnWhereFlag = True
        gPara基本(1).lngFrom = gintLastDate_F
        gPara基本(1).lngTo = gintLastDate_T


        gPara基本(3).blnWhereFlag = True
        gPara基本(3).intGroup = 0
        gPara基本(3).lngFrom = gintTENPO
        gPara基本(3).lngTo = gintTENPO

        gPara基本(6).intGroup = 1
        gPara基本(6).blnWhereFlag = True
        gPara基本(6).lngFrom = gobjBUMON.mudtBUMON(0).mintCD
        ' The range runs from entry 0 to entry gintMAXCD, so it spans all loaded departments only
        ' if their codes are in ascending order.
        gPara基本(6).lngTo = gobjBUMON.mudtBUMON(gintMAXCD).mintCD

        gPara基本(29).blnWhereFlag = True
        gPara基本(29).intGroup = 0
        gPara基本(29).lngFrom = gintKISETU
        gPara基本(29).lngTo = gintKISETU

        gPara取得(27).blnGetFlag = True

        gPara明細(2).blnGetFlag = True

        gPara明細(4).blnGetFlag = True

        gPara取得(23).blnGetFlag = True

        gPara取得(51).blnGetFlag = True

        wFrm.gPara基本 = gPara基本
        wFrm.gPara明細 = gPara明細
        wFrm.gPara取得 = gPara取得

        wFrm.ShowDialog()

        gDBTable1 = wFrm.gudtOutTable_1
        mdecRec_Cnt_U = wFrm.gintRowCo

        wFrm = Nothing

    End Sub

    ''' <summary>
    ''' Same pattern as subUriage, for purchases, with table number 2 and its own detail and get
    ''' flags. Results land in gDBTable2 and mdecRec_Cnt_S.
    ''' </summary>
    Private Sub subSiire()

        Dim wFrm As Frm集計明細.mFrm集計明細

        wFrm = gFrm集計明細

        mdecRec_Cnt_S = 0

        Call wFrm.subPara_new()

        wFrm.gintBaraType = 0
        wFrm.gintDataTableNo = 2

        gPara基本 = wFrm.gPara基本
        gPara明細 = wFrm.gPara明細
        gPara取得 = wFrm.gPara取得

        gPara基本(1).blnWhereFlag = True
        gPara基本(1).lngFrom = gintLastDate_F
        gPara基本(1).lngTo = gintLastDate_T

        gPara基本(3).blnWhereFlag = True
        gPara基本(3).intGroup = 0
        gPara基本(3).lngFrom = gintTENPO
        gPara基本(3).lngTo = gintTENPO

        gPara基本(6).blnWhereFlag = True
        gPara基本(6).intGroup = 1
        gPara基本(6).lngFrom = gobjBUMON.mudtBUMON(0).mintCD
        gPara基本(6).lngTo = gobjBUMON.mudtBUMON(gintMAXCD).mintCD

        gPara基本(29).blnWhereFlag = True
        gPara基本(29).intGroup = 0
        gPara基本(29).lngFrom = gintKISETU
        gPara基本(29).lngTo = gintKISETU

        gPara取得(27).blnGetFlag = True

        gPara明細(9).blnGetFlag = True

        gPara明細(2).blnGetFlag = True

        gPara明細(3).blnGetFlag = True

        gPara取得(14).blnGetFlag = True

        gPara取得(53).blnGetFlag = True

        wFrm.gPara基本 = gPara基本
        wFrm.gPara明細 = gPara明細
        wFrm.gPara取得 = gPara取得

        wFrm.ShowDialog()

        gDBTable2 = wFrm.gudtOutTable_2
        mdecRec_Cnt_S = wFrm.gintRowCo
        wFrm = Nothing

    End Sub

    ''' <summary>
    ''' Configures the aggregation form for stock into table 3. It sets the inventory store and
    ''' terminal from the ini values, a query hint, get flags with totalling signs of 1 and -1, the
    ''' processing store, last year's dates and the department range.
    ''' </summary>
    Private Sub subZaiko()

        Dim wFrm As Frm集計明細.mFrm集計明細

        wFrm = gFrm集計明細

        mdecRec_Cnt_Z = 0

        Call wFrm.subPara_new()

        wFrm.gintBaraType = 0
        wFrm.gintDataTableNo = 3

        wFrm.gblnFrmDisp = True

        wFrm.gintTanaDate = 0 '先頭にヒントをつけた。 M_Is_Date()は0を正式日付としてないので盲点だった。
        wFrm.WindowState = FormWindowState.Minimized

        gPara基本 = wFrm.gPara基本
        gPara明細 = wFrm.gPara明細
        gPara取得 = wFrm.gPara取得

        wFrm.gblnTanaJanFlag = True


        wFrm.gintTanaTenpo = gintIni店舗

        wFrm.gintTanaTNMTNO = gintIni端末

        wFrm.gPara基本(3).intGroup = 0

        wFrm.gPara基本(6).intGroup = 1
        wFrm.gPara取得(41).blnGetFlag = True

        wFrm.gPara取得(1).blnGetFlag = True
        wFrm.gPara取得(1).intTotal41 = 1

        wFrm.gPara取得(7).blnGetFlag = True
        wFrm.gPara取得(7).intTotal41 = 1

        wFrm.gPara取得(8).blnGetFlag = True
        wFrm.gPara取得(8).intTotal41 = 1

        wFrm.gPara取得(9).blnGetFlag = True
        wFrm.gPara取得(9).intTotal41 = 1

        wFrm.gPara取得(10).blnGetFlag = True
        wFrm.gPara取得(10).intTotal41 = 1

        wFrm.gPara取得(11).blnGetFlag = True
        ' Entry 11 is totalled with sign -1; the others use 1.
        wFrm.gPara取得(11).intTotal41 = -1

        wFrm.gPara取得(12).blnGetFlag = True
        wFrm.gPara取得(12).intTotal41 = 1

        wFrm.gPara取得(51).blnGetFlag = True

        wFrm.gPara明細(1).blnGetFlag = True

        wFrm.gPara明細(2).blnGetFlag = True

        wFrm.gPara明細(3).blnGetFlag = True

        wFrm.gPara明細(4).blnGetFlag = True

        wFrm.gPara明細(11).blnGetFlag = True         '棚卸日数のみ

        wFrm.gParaヒント(4).strHinto = " /*+ INDEX(urtzm urtzm_idx_1) */ "

        wFrm.gPara基本(3).blnWhereFlag = True
        wFrm.gPara基本(3).lngFrom = gintIni処理店舗
        wFrm.gPara基本(3).lngTo = gintIni処理店舗

        wFrm.gPara基本(1).blnWhereFlag = True

        wFrm.gPara基本(6).blnWhereFlag = True

        gPara基本(29).intGroup = 0
        gPara基本(29).lngFrom = gintKISETU
        gPara基本(29).lngTo = gintKISETU

        gPara取得(27).blnGetFlag = True

        gPara基本(3).intGroup = 0


        gPara基本(1).blnWhereFlag = True
        gPara基本(1).intGroup = 1            '発注日付
        gPara基本(1).lngFrom = gintLastDate_F
        gPara基本(1).lngTo = gintLastDate_T

        gPara基本(6).blnWhereFlag = True
        gPara基本(6).intGroup = 1
        gPara基本(6).lngFrom = gobjBUMON.mudtBUMON(0).mintCD
        gPara基本(6).lngTo = gobjBUMON.mudtBUMON(gintMAXCD).mintCD

        wFrm.gPara基本 = gPara基本
        wFrm.gPara明細 = gPara明細
        wFrm.gPara取得 = gPara取得

        wFrm.ShowDialog()

        gDBTable3 = wFrm.gudtOutTable_3
        mdecRec_Cnt_Z = wFrm.gintRowCo

        wFrm = Nothing

    End Sub


    ''' <summary>
    ''' Supplier variant of subBumon_Yosan: the same three steps, filtered by the loaded supplier
    ''' code range.
    ''' </summary>
    Private Sub subSIIRE_Yosan()

        gFrm集計明細.WindowState = FormWindowState.Minimized

        Call subUriage_SIIRE()

        Call subSiire_SIIRE()

        Call subZaiko2()

    End Sub

    ''' <summary>
    ''' Same as subUriage, but filters on parameter 7 with the first and last loaded supplier codes.
    ''' </summary>
    Private Sub subUriage_SIIRE()

        Dim wFrm As Frm集計明細.mFrm集計明細

        wFrm = gFrm集計明細

        mdecRec_Cnt_U = 0

        Call wFrm.subPara_new()

        wFrm.gintBaraType = 0
        wFrm.gintDataTableNo = 1

        gPara基本 = wFrm.gPara基本
        gPara明細 = wFrm.gPara明細
        gPara取得 = wFrm.gPara取得

        gPara基本(1).blnWhereFlag = True
        gPara基本(1).lngFrom = gintLastDate_F
        gPara基本(1).lngTo = gintLastDate_T

        gPara基本(3).blnWhereFlag = True
        gPara基本(3).intGroup = 0
        gPara基本(3).lngFrom = gintTENPO
        gPara基本(3).lngTo = gintTENPO

        gPara基本(7).intGroup = 1
        gPara基本(7).blnWhereFlag = True
        gPara基本(7).lngFrom = gobjSIIRE.mudtSIIRE(0).mintCD
        gPara基本(7).lngTo = gobjSIIRE.mudtSIIRE(gintMAXCD).mintCD

        gPara基本(29).blnWhereFlag = True
        gPara基本(29).intGroup = 0
        gPara基本(29).lngFrom = gintKISETU
        gPara基本(29).lngTo = gintKISETU

        gPara取得(27).blnGetFlag = True

        gPara明細(2).blnGetFlag = True

        gPara明細(4).blnGetFlag = True

        gPara取得(23).blnGetFlag = True

        gPara取得(51).blnGetFlag = True

        wFrm.gPara基本 = gPara基本
        wFrm.gPara明細 = gPara明細
        wFrm.gPara取得 = gPara取得

        wFrm.ShowDialog()

        gDBTable1 = wFrm.gudtOutTable_1
        mdecRec_Cnt_U = wFrm.gintRowCo

        wFrm = Nothing

    End Sub

    ''' <summary>
    ''' Writes purchases per supplier into table 2. Unlike subSiire, this routine does not re-read
    ''' the gPara arrays from wFrm before editing them, and it requests 明細 16 in addition to
    ''' subSiire's flags.
    ''' </summary>
    Private Sub subSiire_SIIRE()

        Dim wFrm As Frm集計明細.mFrm集計明細

        wFrm = gFrm集計明細

        mdecRec_Cnt_S = 0

        Call wFrm.subPara_new()

        wFrm.gintBaraType = 0
        wFrm.gintDataTableNo = 2

        gPara基本(1).blnWhereFlag = True
        gPara基本(1).lngFrom = gintLastDate_F
        gPara基本(1).lngTo = gintLastDate_T

        gPara基本(3).blnWhereFlag = True
        gPara基本(3).intGroup = 0
        gPara基本(3).lngFrom = gintTENPO
        gPara基本(3).lngTo = gintTENPO

        gPara基本(7).intGroup = 1
        gPara基本(7).blnWhereFlag = True
        gPara基本(7).lngFrom = gobjSIIRE.mudtSIIRE(0).mintCD
        gPara基本(7).lngTo = gobjSIIRE.mudtSIIRE(gintMAXCD).mintCD

        gPara基本(29).blnWhereFlag = True
        gPara基本(29).intGroup = 0
        gPara基本(29).lngFrom = gintKISETU
        gPara基本(29).lngTo = gintKISETU

        gPara取得(27).blnGetFlag = True

        gPara明細(16).blnGetFlag = True

        gPara明細(9).blnGetFlag = True

        gPara明細(2).blnGetFlag = True

        gPara明細(3).blnGetFlag = True

        gPara取得(14).blnGetFlag = True


        gPara取得(53).blnGetFlag = True

        wFrm.gPara基本 = gPara基本
        wFrm.gPara明細 = gPara明細
        wFrm.gPara取得 = gPara取得

        wFrm.ShowDialog()

        gDBTable2 = wFrm.gudtOutTable_2
        mdecRec_Cnt_S = wFrm.gintRowCo
        wFrm = Nothing

    End Sub

    ''' <summary>
    ''' Supplier stock query into table 3, filtered by last year's dates and the supplier code
    ''' range.
    ''' </summary>
    Private Sub subZaiko_SIIRE()

        Dim wFrm As Frm集計明細.mFrm集計明細

        wFrm = gFrm集計明細

        mdecRec_Cnt_Z = 0

        Call wFrm.subPara_new()

        wFrm.gintBaraType = 0
        wFrm.gintDataTableNo = 3

        gPara基本 = wFrm.gPara基本
        gPara明細 = wFrm.gPara明細
        gPara取得 = wFrm.gPara取得

        gPara基本(3).intGroup = 0

        gPara基本(1).blnWhereFlag = True
        gPara基本(1).intGroup = 1            '発注日付
        gPara基本(1).lngFrom = gintLastDate_F
        gPara基本(1).lngTo = gintLastDate_T

        gPara基本(7).blnWhereFlag = True
        gPara基本(7).intGroup = 1
        gPara基本(7).lngFrom = gobjSIIRE.mudtSIIRE(0).mintCD
        gPara基本(7).lngTo = gobjSIIRE.mudtSIIRE(gintMAXCD).mintCD

        gPara取得(51).blnGetFlag = True

        gPara明細(4).blnGetFlag = True

        gPara明細(11).blnGetFlag = True         '棚卸日数のみ

        wFrm.gPara基本 = gPara基本
        wFrm.gPara明細 = gPara明細
        wFrm.gPara取得 = gPara取得

        wFrm.ShowDialog()

        gDBTable3 = wFrm.gudtOutTable_3
        mdecRec_Cnt_Z = wFrm.gintRowCo

        wFrm = Nothing

    End Sub


    ''' <summary>
    ''' Operator variant: sales and purchases filtered on parameter 11 with the loaded operator code
    ''' range, then subZaiko2.
    ''' </summary>
    Private Sub subTANTO_Yosan()

        gFrm集計明細.WindowState = FormWindowState.Minimized

        Call subUriage_TANTO()

        Call subSiire_TANTO()

        Call subZaiko2()

    End Sub

    ''' <summary>
    ''' Same as subUriage, but filters on parameter 11 with the first and last loaded operator
    ''' codes.
    ''' </summary>
    Private Sub subUriage_TANTO()

        Dim wFrm As Frm集計明細.mFrm集計明細

        wFrm = gFrm集計明細

        mdecRec_Cnt_U = 0

        Call wFrm.subPara_new()

        wFrm.gintBaraType = 0
        wFrm.gintDataTableNo = 1

        gPara基本 = wFrm.gPara基本
        gPara明細 = wFrm.gPara明細
        gPara取得 = wFrm.gPara取得

        gPara基本(1).blnWhereFlag = True
        gPara基本(1).lngFrom = gintLastDate_F
        gPara基本(1).lngTo = gintLastDate_T

        gPara基本(3).blnWhereFlag = True
        gPara基本(3).intGroup = 0
        gPara基本(3).lngFrom = gintTENPO
        gPara基本(3).lngTo = gintTENPO

        gPara基本(11).intGroup = 1
        gPara基本(11).blnWhereFlag = True
        gPara基本(11).lngFrom = gobjTANTO.mudtTANTO(0).mlngCD
        gPara基本(11).lngTo = gobjTANTO.mudtTANTO(gintMAXCD).mlngCD

        gPara基本(29).blnWhereFlag = True
        gPara基本(29).intGroup = 0
        gPara基本(29).lngFrom = gintKISETU
        gPara基本(29).lngTo = gintKISETU

        gPara取得(27).blnGetFlag = True

        gPara明細(2).blnGetFlag = True

        gPara明細(4).blnGetFlag = True

        gPara取得(23).blnGetFlag = True

        gPara取得(51).blnGetFlag = True

        wFrm.gPara基本 = gPara基本
        wFrm.gPara明細 = gPara明細
        wFrm.gPara取得 = gPara取得

        wFrm.ShowDialog()

        gDBTable1 = wFrm.gudtOutTable_1

        mdecRec_Cnt_U = wFrm.gintRowCo

        wFrm = Nothing

    End Sub

    ''' <summary>
    ''' Writes purchases per operator into table 2, with the same flags as subSiire_SIIRE.
    ''' </summary>
    Private Sub subSiire_TANTO()

        Dim wFrm As Frm集計明細.mFrm集計明細

        wFrm = gFrm集計明細

        mdecRec_Cnt_S = 0

        Call wFrm.subPara_new()

        wFrm.gintBaraType = 0
        wFrm.gintDataTableNo = 2

        gPara基本 = wFrm.gPara基本
        gPara明細 = wFrm.gPara明細
        gPara取得 = wFrm.gPara取得

        gPara基本(1).blnWhereFlag = True
        gPara基本(1).lngFrom = gintLastDate_F
        gPara基本(1).lngTo = gintLastDate_T

        gPara基本(3).blnWhereFlag = True
        gPara基本(3).intGroup = 0
        gPara基本(3).lngFrom = gintTENPO
        gPara基本(3).lngTo = gintTENPO

        gPara基本(11).intGroup = 1
        gPara基本(11).blnWhereFlag = True
        gPara基本(11).lngFrom = gobjTANTO.mudtTANTO(0).mlngCD
        gPara基本(11).lngTo = gobjTANTO.mudtTANTO(gintMAXCD).mlngCD

        gPara基本(29).blnWhereFlag = True
        gPara基本(29).intGroup = 0
        gPara基本(29).lngFrom = gintKISETU
        gPara基本(29).lngTo = gintKISETU

        gPara取得(27).blnGetFlag = True

        gPara明細(16).blnGetFlag = True

        gPara明細(9).blnGetFlag = True

        gPara明細(2).blnGetFlag = True

        gPara明細(3).blnGetFlag = True

        gPara取得(14).blnGetFlag = True

        gPara取得(53).blnGetFlag = True

        wFrm.gPara基本 = gPara基本
        wFrm.gPara明細 = gPara明細
        wFrm.gPara取得 = gPara取得

        wFrm.ShowDialog()

        gDBTable2 = wFrm.gudtOutTable_2
        mdecRec_Cnt_S = wFrm.gintRowCo
        wFrm = Nothing

    End Sub

    ''' <summary>
    ''' Operator stock query into table 3, filtered by last year's dates and the operator code
    ''' range.
    ''' </summary>
    Private Sub subZaiko_TANTO()

        Dim wFrm As Frm集計明細.mFrm集計明細

        wFrm = gFrm集計明細

        mdecRec_Cnt_Z = 0

        Call wFrm.subPara_new()

        wFrm.gintBaraType = 0
        wFrm.gintDataTableNo = 3

        gPara基本 = wFrm.gPara基本
        gPara明細 = wFrm.gPara明細
        gPara取得 = wFrm.gPara取得

        gPara基本(3).intGroup = 0

        gPara基本(1).blnWhereFlag = True
        gPara基本(1).intGroup = 1            '発注日付
        gPara基本(1).lngFrom = gintLastDate_F
        gPara基本(1).lngTo = gintLastDate_T
        gPara基本(11).blnWhereFlag = True
        gPara基本(11).intGroup = 1
        gPara基本(11).lngFrom = gobjTANTO.mudtTANTO(0).mlngCD
        gPara基本(11).lngTo = gobjTANTO.mudtTANTO(gintMAXCD).mlngCD


        gPara取得(51).blnGetFlag = True

        gPara明細(4).blnGetFlag = True

        gPara明細(11).blnGetFlag = True         '棚卸日数のみ

        wFrm.gPara基本 = gPara基本
        wFrm.gPara明細 = gPara明細
        wFrm.gPara取得 = gPara取得

        wFrm.ShowDialog()

        gDBTable3 = wFrm.gudtOutTable_3
        mdecRec_Cnt_Z = wFrm.gintRowCo

        wFrm = Nothing

    End Sub

    ''' <summary>
    ''' Fills the name table for the given category; values other than the three categories do
    ''' nothing.
    ''' </summary>
    Private Sub subGetNM(ByVal intKUBN As Integer)

        Select Case intKUBN
            Case gint部門
                Call subGetBUMON_NM()

            Case gint仕入先
                Call subGetSIIRE_NM()

            Case gint担当者
                Call subGetTANTO_NM()

        End Select

    End Sub

    ''' <summary>
    ''' Builds the table schema once, with CD as a read-only Int32 primary key and NM as text, then
    ''' lets gobjBUMON fill it for the company. Later calls reuse the schema.
    ''' </summary>
    Private Sub subGetBUMON_NM()
        Dim wobjColumn() As DataColumn

        wobjColumn = New DataColumn(0) {}

        If gdtbBUMON.Columns.Count = 0 Then
            'Set readonly field.
            wobjColumn(0) = gdtbBUMON.Columns.Add("CD", GetType(System.Int32))
            wobjColumn(0).ReadOnly = True
            gdtbBUMON.PrimaryKey = wobjColumn
            gdtbBUMON.Columns.Add("NM", GetType(System.String))
        End If

        With gobjBUMON

            .mintKaisya = gintIni会社

            .fncSQL_DataTable_DataGridIndex_Get(gdtbBUMON)

        End With

    End Sub

    ''' <summary>
    ''' Supplier version of subGetBUMON_NM, filling gdtbSIIRE.
    ''' </summary>
    Private Sub subGetSIIRE_NM()

        Dim wobjColumn() As DataColumn

        wobjColumn = New DataColumn(0) {}

        If gdtbSIIRE.Columns.Count = 0 Then
            'Set readonly field.
            wobjColumn(0) = gdtbSIIRE.Columns.Add("CD", GetType(System.Int32))
            wobjColumn(0).ReadOnly = True
            gdtbSIIRE.PrimaryKey = wobjColumn
            gdtbSIIRE.Columns.Add("NM", GetType(System.String))
        End If

        With gobjSIIRE

            .mintKAISYA = gintIni会社

            .fncSQL_DataTable_DataGridIndex_Get(gdtbSIIRE)


        End With

    End Sub

    ''' <summary>
    ''' Operator version of subGetBUMON_NM, filling gdtbTANTO.
    ''' </summary>
    Private Sub subGetTANTO_NM()

        Dim wobjColumn() As DataColumn

        wobjColumn = New DataColumn(0) {}

        If gdtbTANTO.Columns.Count = 0 Then
            'Set readonly field.
            wobjColumn(0) = gdtbTANTO.Columns.Add("CD", GetType(System.Int32))
            wobjColumn(0).ReadOnly = True
            gdtbTANTO.PrimaryKey = wobjColumn
            gdtbTANTO.Columns.Add("NM", GetType(System.String))
        End If

        With gobjTANTO
            .mintKAISYA = gintIni会社

            .fncSQL_DataTable_DataGridIndex_Get(gdtbTANTO)

        End With

    End Sub

    Private Sub subZaiko2()
        Dim wblnRet As Boolean
        Dim wstrSql As String

        ' The maximum date is fetched first. When the query returns a row, wstrSql is reused to
        ' hold its first column, which becomes the date passed to the stock transaction; else 0.
        wstrSql = gobjMySYSTM.fcFind_MAXDATE()

        wblnRet = gobjMySYSTM.fnc2SQL_Read_EXEC(wstrSql)
        wstrSql = "0"

        If wblnRet = True Then
            With gobjMySYSTM.drdMate
                If .Read = True Then
                    wstrSql = .Item(0).ToString
                End If
            End With

        End If

        ' The reader is closed whether or not the query succeeded, before the stock transaction
        ' runs.
        gobjMySYSTM.drdMate.Close()

        gobjMySYSTM.fncZAIKO_CreateTransa(0, wstrSql, "")

    End Sub

    ''' <summary>
    ''' Saves the screen. gintYYYYMM comes from the month text, and a mode switched back to free is
    ''' replaced by the mode stored by subMAIN. The user may be asked to confirm, the grid is copied
    ''' into gobjYOSAN except for deletes, and the matching transaction runs. The footer message is
    ''' set on success, a message box is shown on failure, and the screen is reset either way unless
    ''' the user answered No.
    ''' </summary>
    Private Sub sub実行処理()

        Dim wblnRet As Boolean
        Dim wMsg As DialogResult

        Dim wstrMsg As String = ""

        gintYYYYMM = txtYYYYMM.Text.Replace("/", "")

        ' Example: loading an existing budget in free mode switches to change mode and stores it.
        ' Pressing F5 afterwards sets free mode again, and here the stored change mode is used
        ' instead.
        If mint処理区分 = gintフリー処理 Then
            mint処理区分 = mint処理区分Stock
        End If

        If gblnIni実行chk = True Then


            If mint処理区分 = gint新規処理 Then
                wstrMsg = "　新規登録処理　を実行してもいいですか？　"

            ElseIf mint処理区分 = gint変更処理 Then
                wstrMsg = "　変更登録処理　を実行してもいいですか？　"

            ElseIf mint処理区分 = gint削除処理 Then
                wstrMsg = "　削除処理　を実行してもいいですか？　"

            End If

            wMsg = MessageBox.Show(wstrMsg, "確認", MessageBoxButtons.YesNo)

            If wMsg = DialogResult.No Then

                Exit Sub

            End If
        End If

        ' A delete needs no amounts, so the grid is not copied.
        If mint処理区分 <> gint削除処理 Then
            '１ｕｐｄａｔｅ処理
            Call sub内容格納()

        End If


        gobjYOSAN.mintKAISYA = gintIni会社
        gobjYOSAN.mintTENPO = gintTENPO
        gobjYOSAN.mintKUBN = gintKUBN

        gobjYOSAN.mintYMD = gintYMD
        gobjYOSAN.mintKISETU = gintKISETU

        Select Case mint処理区分

            Case gint新規処理

                wblnRet = fnc新規前CHK()
                If wblnRet = True Then
                    CntFP.mcntFPstrMsg = "店舗 : " & gintTENPO & "予算年月 : " & Format(gintYYYYMM, "####/##") & " を新規登録しました。"
                End If

            Case gint変更処理
                wblnRet = fnc変更前CHK()

                If wblnRet = True Then
                    CntFP.mcntFPstrMsg = "店舗 : " & gintTENPO & "予算年月 : " & Format(gintYYYYMM, "####/##") & " を変更登録しました。"
                End If

            Case gint削除処理
                wblnRet = fnc削除前CHK()
                If wblnRet = True Then
                    CntFP.mcntFPstrMsg = "店舗 : " & gintTENPO & "予算年月 : " & Format(gintYYYYMM, "####/##") & " を削除しました。"
                End If

        End Select

        If wblnRet = False Then
            MsgBox("予算年月 : " & Format(gintYYYYMM, "####/##") & " の登録(削除)に失敗しました。")
        End If

        Call sub画面初期化()

    End Sub

    ''' <summary>
    ''' Refuses to create records when fnc予算Mate2_Check finds a record for the key set on gobjYOSAN;
    ''' otherwise creates them.
    ''' </summary>
    Private Function fnc新規前CHK() As Boolean

        Dim wblnDataChk As Boolean

        wblnDataChk = gobjYOSAN.fnc予算Mate2_Check()

        If wblnDataChk = True Then
            MsgBox("すでに登録されています。" & vbCrLf & vbCrLf & _
                    "メンテナンス中に他で登録されたと思われます。", MsgBoxStyle.OkOnly, "警告")
            Return False
        Else

            Return fnc新規登録処理

        End If

    End Function

    ''' <summary>
    ''' A change needs an existing record. Without one it returns False, and the caller shows the
    ''' failure message.
    ''' </summary>
    Private Function fnc変更前CHK() As Boolean

        Dim wblnDataChk As Boolean

        wblnDataChk = gobjYOSAN.fnc予算Mate2_Check()

        If wblnDataChk = False Then
            Return False
        End If

        Return fnc変更処理

    End Function

    ''' <summary>
    ''' A delete needs an existing record; the operator is set before the check.
    ''' </summary>
    Private Function fnc削除前CHK() As Boolean

        Dim wblnDataChk As Boolean

        gobjYOSAN.mlngTANTO = glngIni担当者

        wblnDataChk = gobjYOSAN.fnc予算Mate2_Check()

        If wblnDataChk = True Then

            Return fnc削除処理

        Else
            MsgBox("すでに登録されています。" & vbCrLf & vbCrLf & _
                "メンテナンス中に他で登録されたと思われます。", MsgBoxStyle.OkOnly, "警告")
            Return False

        End If

    End Function

    ''' <summary>
    ''' Sets the key and operator on gobjYOSAN, and the terminal and program ID on entry 0 only,
    ''' then creates the records in new mode.
    ''' </summary>
    Private Function fnc新規登録処理() As Boolean

        gobjYOSAN.mlngTANTO = glngIni担当者
        gobjYOSAN.mintYYYYMM = gintYYYYMM

        With gobjYOSAN
            .mintKAISYA = gintIni会社
            .mintTENPO = gintTENPO
            .mintYMD = gintYMD
            .mintKUBN = gintKUBN
            .mintKISETU = gintKISETU
            .mlngCD = glngCD

            .mudtYOSAN(0).mintTNMTNO = gintIni端末
            .mudtYOSAN(0).mstrPGMID = gstrPGMID
        End With

        ' The transaction mode is the processing mode that F6, F7 and F8 put into mint処理区分.
        Return gobjYOSAN.fnc予算Mate2CreateTransa(gint新規処理, "")

    End Function
    ''' <summary>
    ''' Uses the same key fields as the new path, with the terminal set on the object itself, then
    ''' runs the change transaction over the copied entries.
    ''' </summary>
    Private Function fnc変更処理() As Boolean

        gobjYOSAN.mlngTANTO = glngIni担当者

        With gobjYOSAN

            .mintKAISYA = gintIni会社
            .mintTENPO = gintTENPO
            .mintYMD = gintYMD
            .mintKUBN = gintKUBN
            .mintKISETU = gintKISETU
            .mintTNMTNO = gintIni端末
            .mudtYOSAN(0).mstrPGMID = gstrPGMID

        End With

        Return gobjYOSAN.fnc予算Mate2CreateTransa(gint変更処理, "")

    End Function
    ''' <summary>
    ''' Sets the key by the month gintYYYYMM rather than gintYMD, and runs the delete transaction.
    ''' </summary>
    Private Function fnc削除処理() As Boolean

        gobjYOSAN.mlngTANTO = glngIni担当者

        With gobjYOSAN
            .mintKAISYA = gintIni会社
            .mintTENPO = gintTENPO
            .mintKUBN = gintKUBN
            .mintYYYYMM = gintYYYYMM
            .mintKISETU = gintKISETU

        End With

        Return gobjYOSAN.fnc予算Mate2CreateTransa(gint削除処理, "")

    End Function

    ''' <summary>
    ''' Reads the company's closing day and first month from the system table. It then asks gobj日付管理
    ''' for the date range of the month in txtYYYYMM, with the slashes removed, and sets gintYMD to
    ''' the first date of that range.
    ''' </summary>
    Private Sub subGetDate(ByVal intYMD As Integer)

        Dim wintS As Integer
        Dim wintM As Integer
        Dim wintYYYYMM As Integer

        gobjSYSTM.subシステム_Clear_All()
        gobjSYSTM.mudtSYSTM(0).mintKAISYA = gintIni会社
        gobjSYSTM.fncシステム_get()

        wintYYYYMM = txtYYYYMM.Text.Replace("/", "")

        wintS = gobjSYSTM.mudtSYSTM(0).mintSIME
        wintM = gobjSYSTM.mudtSYSTM(0).mintHAJIME

        gobj日付管理.mint締日 = wintS
        gobj日付管理.mint期首 = wintM

        gobj日付管理.mintStart年月度 = wintYYYYMM
        gobj日付管理.mintEnd年月度 = wintYYYYMM

        gobj日付管理.Fnc年月範囲取得()

        gintDate_F = gobj日付管理.mintStart月日付
        gintDate_T = gobj日付管理.mintEnd月日付
        gintYMD = gintDate_F

        ' For yyyymmdd integers, subtracting 10000 lowers the year by one and keeps the month and
        ' day, giving the same range one year earlier.
        gintLastDate_F = gintDate_F - 10000
        gintLastDate_T = gintDate_T - 10000


    End Sub


End Class
