' Captures and files slips of received payments: a header of store, customer, staff, slip date and
' slip number, plus a grid of account code, amount and memo rows, shown against a carried-forward
' balance. Load reads the screen-definition XML into gudt項目Data and sets up the header,
' function-key panel and grid. Shown resets the key fields and loads the master tables. Enter on
' the slip number either allocates a number and opens the grid (new) or reads an existing slip
' (change, delete). Grid edits store grid row r in gudtMeisai(r + 1), and F12 sends the array
' through gobjURTZ. genmMode, mblnChk_Cancel and gudtMeisai are shared across the handlers.
Imports clsTANTO
Imports clsTENPO
Imports clsSIIRE
Imports clsBUMON
Imports clsSNAME
Imports clsKMF
Imports clsURTZ
Imports frmMASTER_GET
Imports cls共通処理
Imports frmDENP_GET
Imports Frm買掛売掛明細
Imports clsTAXMF
Imports System.Data.OracleClient
Imports FrmPassWard

Public Class frmMT0901
#Region "ＭＹＸＭＬ"
    ''' <summary>
    ''' Path below gstrAPL_PATH of the definition file; subXml_画面定義_Read and subSaveMyXML both use
    ''' it with the system default encoding, so the two stay readable by each other.
    ''' </summary>
    Private Const C_FILE_MyXML As String = "\INI\MT0901_入金伝票入力.xml"
    ''' <summary>
    ''' Serialized layout of the definition file. The five key-field members each hold one
    ''' comma-separated line built by fncMake1Line and split again by sub各項目定義変換処理. XmlTitle and
    ''' XmlMyPrinter are copied as plain strings into gudt項目Data(0) and (1).
    ''' </summary>
    Public Structure XmlData
        Dim Xml名称 As String
        Dim XmlTitle As String
        Dim XmlMyPrinter As String
        Dim Xml店舗 As String
        Dim Xml得意先 As String
        Dim Xml担当者 As String
        Dim Xml伝票日付 As String
        Dim Xml伝票番号 As String
    End Structure
    Private mXml画面定義 As XmlData
    ''' <summary>
    ''' Function numbers index both mblnFkeyUse and the CntFP arrays. frmMT0901_KeyDown maps
    ''' Keys.F1..F24 to 1..24 by subtracting 111, so F担当 (13) and F設定 (17) are reached as F13 and
    ''' F17 even though their panel labels read "F1 " and "F5 ".
    ''' </summary>
    Private Const F終了 As Integer = 1
    Private Const F中止 As Integer = 3
    Private Const Fフリー As Integer = 5                                            'ＡＳＰ専用
    Private Const F新規 As Integer = 6
    Private Const F変更 As Integer = 7
    Private Const F削除 As Integer = 8
    Private Const F印刷 As Integer = 9
    Private Const F検索 As Integer = 11
    Private Const F実行 As Integer = 12
    Private Const F担当 As Integer = 13
    Private Const F設定 As Integer = 17
#End Region
    '---画面商品データ束
    Private mblnFkeyUse(24) As Boolean  'ＦＫｅｙメニュー

    ''' <summary>
    ''' When True, the lookup handlers (fncGetNM, sub顧客名称_Get, subTANTO_Get) skip their checks. Code
    ''' sets it before filling fields or moving focus itself, and each of those handlers clears it
    ''' when it ends, so one setting suppresses at most one check.
    ''' </summary>
    Private mblnChk_Cancel As Boolean
    ''' <summary>
    ''' Set True at the start of every field check and cleared only when the check accepts the
    ''' value.
    ''' </summary>
    Private mblnERR_On As Boolean
    ''' <summary>
    ''' True only during the backward SelectNextControl in frmMT0901_KeyDown, so sub顧客名称_Get keeps
    ''' moving focus backward after an Up arrow.
    ''' </summary>
    Private mblnFlgUpKey As Boolean
    ''' <summary>
    ''' The five key input controls, indexed by KeyCtrl and filled in subInit_HeadPanel. The loops
    ''' from KeyCtrl.店舗 to KeyCtrl.伝票番号 depend on that range being contiguous.
    ''' </summary>
    Private mctrlKey(6) As Control

    ''' <summary>
    ''' Carried-forward balance summed by sub前残取得処理_1. It is shown in lbl繰越, and subTotal_Mrs
    ''' subtracts the grid total from it for lbl残高.
    ''' </summary>
    Private mintZan_S As Integer

    ''' <summary>
    ''' fnc実行処理 sets this on entry and the F12 handler clears it after the call returns, so an F12
    ''' that arrives while a submit is still running is ignored.
    ''' </summary>
    Private mblnDoubleAction As Boolean = False

    ''' <summary>
    ''' Connection state captured at load. FormClosed closes the connection only when it was Closed
    ''' at that point, so a connection that was already open when the form started is left open.
    ''' </summary>
    Private mIniCnnState As ConnectionState

    ''' <summary>
    ''' Set in Load from the clsCommDB.dll version and gintSYS_TYPE. While it is True, the settings
    ''' key F17 stays disabled in sub画面初期化.
    ''' </summary>
    Private mblnModeASP As Boolean = False

    ''' <summary>
    ''' Every overload chains here, so gstrVER is always taken from this assembly's product version
    ''' before Load runs.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        gstrVER = "Ver " & Me.ProductVersion
    End Sub

    Public Sub New(ByVal strArg As String)
        ' Chains to the default constructor only; strArg is not stored.
        Me.New()

    End Sub

    'ＭＤＩから呼ばれる時用    'ＡＳＰ専用
    Public Sub New(ByVal objCommDB As clsCommDB.mclsCommDB)
        ' Used when the caller already owns a clsCommDB instance. Storing it in gobjCommDB makes
        ' Load skip creating a new one.
        Me.New()
        gobjCommDB = objCommDB
    End Sub

    'ＭＤＩから呼ばれる時用    'ＡＳＰ専用
    Public Sub New(ByVal objCommDB As clsCommDB.mclsCommDB, ByVal strArg As String)
        ' Same as the single-argument overload; strArg is not stored.
        Me.New()
        gobjCommDB = objCommDB
    End Sub

    ''' <summary>
    ''' Order matters here. The definition XML is read before subInit_HeadPanel because the header
    ''' title comes from mXml画面定義.XmlTitle, and the function flags built by subInit_FuncPanel must
    ''' exist before anything calls subFkey_Function.
    ''' </summary>
    Private Sub frmMT0901_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If gobjCommDB Is Nothing Then gobjCommDB = New clsCommDB.mclsCommDB    'ＡＳＰ専用
        mIniCnnState = gobjCommDB.mcnnMate.State
        '----初期情報を画面変数へセット----
        genmMode = 処理Mode.新規

        ' End stops the whole application, not just this form, when start-up fails.
        If Not fncStartMain() Then
            End
        End If

        subXml_画面定義_Read()
        '---画面の見栄えを整える---
        subInit_HeadPanel()                 '見栄え
        subInit_FuncPanel(mblnFkeyUse)      'Ｆｋｅｙメニューの初期表示
        subSet_MrsPropaty()              '---明細部の動的作成

        mblnModeASP = False                     'ＡＳＰ専用
        Dim vs As FileVersionInfo = FileVersionInfo.GetVersionInfo(gstrAPL_PATH & "\clsCommDB.dll")
        If Val(vs.ProductVersion.Replace(".", "")) >= 2050 AndAlso gobjCommDB.gintSYS_TYPE = 1 Then mblnModeASP = True
    End Sub

    ''' <summary>
    ''' Runs once the window is visible, so the key reset, function-key display and the database
    ''' load with its progress message all appear on screen.
    ''' </summary>
    Private Sub frmMT0901_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        '---各画面項目を初期状態にセット---
        sub画面初期化(True)
        subFkey_Function()
        CntHP.mcntHP_Disp()
        Me.Refresh()
        subInitDB()

    End Sub

    ''' <summary>
    ''' The current staff code, staff level (formatted "0") and CSV path are copied into
    ''' gobjCommDB.Xml初期設定 before psb共通終了 is called, so they are in place when it runs.
    ''' </summary>
    Private Sub frmMT0901_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        gobjCommDB.Xml初期設定.Xml担当者 = glngIni担当者.ToString
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast

        gobjCommDB.psb共通終了()
        '新規にMCNNMATE作成されている場合 一旦切断する
        If mIniCnnState = ConnectionState.Closed Then gobjCommDB.mcnnMate.Close() 'CloseしたとたんDispose(Delete)される
    End Sub

    ''' <summary>
    ''' fncInitDB loads the master tables, and any non-empty message it returns ends the
    ''' application. After that, the store and staff combos and the account legend are filled, the
    ''' header staff is checked, and the screen is reset with the key fields enabled.
    ''' </summary>
    Private Sub subInitDB()
        Dim strMF_NM As String
        Dim intI As Integer
        Dim intL As Integer
        Dim strチェック As String
        '＊＊DB接続してMFとか取ってくる場所 　Start==============================================================
        CntFP.mcntFPstrMsg = " 初期情報を取得中・・・  しばらくお待ち下さい"
        ' Display mode 5 shows the text in mcntFPstrMsg on the function panel. The Refresh paints
        ' it before the slow database work starts.
        CntFP.cntsubFP_Disp(5)
        Me.CntFP.Refresh()

        strチェック = fncInitDB()        '---DBの初期検索処理
        If strチェック <> "" Then
            MessageBox.Show(strチェック, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End
        End If

        '画面セット用----------------------------------------------
        Dim drwWork As DataRow
        '各マスターコンボ検索    'ＡＳＰ専用
        subMF_Index_Get_Tenpo(Me.cboTenpo)
        subMF_Index_Get_Tanto(Me.cboTanto)
        subMF_Index_Get_Kamoku(Nothing)

        '----------------------------------
        intI = 0
        intL = 12
        For Each drwWork In gdtbKAMOKU.Rows
            strMF_NM = drwWork("CD").ToString & ":" & drwWork("NM").ToString
            If intI < 5 Then
                lblKAMOKU_NM1.Text += fncPadRightByte(strMF_NM, intL)
            ElseIf intI < 10 Then
                lblKAMOKU_NM2.Text += fncPadRightByte(strMF_NM, intL)
            End If
            intI += 1
        Next

        '----------------------------------
        Call subTANTO_Get(False)
        CntHP.mcntHP_NAME(8) = glngIni担当者.ToString
        ' Repeats the check while slot 8 holds zero or less. A selection in the search dialog
        ' writes its code into slot 8, so the loop ends once a positive code has been chosen.
        Do While CLng(CntHP.mcntHP_NAME(8)) <= 0         '名称未登録などのエラー対策
            subTANTO_Get(False)
        Loop
        CntHP.mcntHP_Disp()

        ' Unlike the True call in Shown, False re-enables the key fields, sets the idle function
        ' keys and empties the grid, now that the master tables are loaded.
        sub画面初期化(False)
        txtTanto.Text = glngIni担当者.ToString
        Me.lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, glngIni担当者)
        ' With gintIni処理店舗 equal to 99999, the store field stays open and takes focus. Any other
        ' value is filled in, the field and combo are locked, and focus goes to the customer
        ' field.
        If gintIni処理店舗 = 99999 Then
            Me.txtTenpo.Focus()
        Else
            txtTenpo.Text = gintIni処理店舗.ToString
            Me.txtTenpo.Enabled = False
            Me.cboTenpo.Enabled = False
            Me.lblTenpoCD.Enabled = False
            Me.lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, gintIni処理店舗)
            txt顧客.Focus()
        End If

        mblnChk_Cancel = False

    End Sub
    ''' <summary>
    ''' Copies flags 1 to 24 into CntFP and redraws in display mode 1. Every change to mblnFkeyUse
    ''' needs this call before the panel reflects it.
    ''' </summary>
    Private Sub subFkey_Function()
        Dim intI As Integer
        '----- CntFP初期化 -----     'ＡＳＰ専用
        For intI = 1 To 24
            CntFP.mcntFPintF_FUNC(intI) = mblnFkeyUse(intI)
        Next intI
        CntFP.cntsubFP_Disp(1)
    End Sub

#Region "  画面初期化1(sub画面初期化)"
    ''' <summary>
    ''' blnKeyInit True resets every key field to its default. False resets only fields whose
    ''' intInit is above zero, and additionally re-enables the key fields, sets the idle function
    ''' keys and clears the grid and detail array.
    ''' </summary>
    Private Sub sub画面初期化(ByVal blnKeyInit As Boolean)
        mblnChk_Cancel = True            'ＥＶＥＮＴ発生防止用
        ' subInit_KeyControl clears mblnChk_Cancel itself when it finishes, so the flag raised
        ' just above covers only that call.
        subInit_KeyControl(blnKeyInit)

        With Me
            .lblTUkei.Text = "0"
            .lbl残高.Text = "0"
            .lbl繰越.Text = "0"
        End With

        ' Reapplies the colours, mode label and grid edit type for the current mode. This keeps
        ' the screen in its current mode instead of returning to new entry.
        Call sub処理区分画面設定(genmMode)

        If Not blnKeyInit Then
            With Me
                If Not .pnlKey.Enabled Then .pnlKey.Enabled = True
                If Not .txt顧客.Enabled Then .txt顧客.Enabled = True
                If Not .txtSDate.Enabled Then .txtSDate.Enabled = True
                If Not .txtDenp.Enabled Then .txtDenp.Enabled = True
                '処理する店舗の制限 'ＡＳＰ専用
                If gintIni処理店舗 = 99999 Then
                    If Not .txtTenpo.Enabled Then
                        .txtTenpo.Enabled = True
                        .cboTenpo.Enabled = True
                    End If
                End If
            End With

            ' Idle set: Exit, Cancel, New, Change, Delete and Staff are on, Print and Execute are
            ' off. Search is on only in change or delete mode, and Settings follows mblnModeASP.
            mblnFkeyUse(F終了) = True
            mblnFkeyUse(F中止) = True
            mblnFkeyUse(Fフリー) = False                              'ユーティリティモードへ移行
            mblnFkeyUse(F新規) = True
            mblnFkeyUse(F変更) = True
            mblnFkeyUse(F削除) = True
            mblnFkeyUse(F印刷) = False
            If genmMode = 処理Mode.新規 Then
                mblnFkeyUse(F検索) = False
            Else
                mblnFkeyUse(F検索) = True
            End If
            mblnFkeyUse(F実行) = False
            mblnFkeyUse(F担当) = True
            mblnFkeyUse(F設定) = Not mblnModeASP           'ＡＳＰ専用
            Call subFkey_Function()

            ' The grid is emptied, and gudtMeisai is re-created with elements 0 to 5. Element 0 is
            ' never used, because grid row r maps to gudtMeisai(r + 1); fncCheckSet_MrsValue grows
            ' the array as rows are added.
            If 0 < mrsMEISAI.MaxMRows Then
                mrsMEISAI.Clear()
                mrsMEISAI.MaxMRows = 0
            End If
            ReDim gudtMeisai(5)
        End If
        ' When gintParTenpoFlag is 1, the store is forced to gintIni店舗 and locked in both reset
        ' variants. This comes after the per-field defaults, so it overrides them.
        If gintParTenpoFlag = 1 Then
            txtTenpo.Text = gintIni店舗
            lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, gintIni店舗)
            txtTenpo.Enabled = False
            cboTenpo.Enabled = False
        End If

        mblnChk_Cancel = False

    End Sub
#End Region

#Region "  キーダウンイベント(frmMT0901_KeyDown)"
    ''' <summary>
    ''' KeyPreview is set in subInit_HeadPanel, so the form sees keys before the focused control
    ''' does. Holding Shift switches the panel to display 2 until KeyUp restores display 1.
    ''' </summary>
    Private Sub frmMT0901_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.ShiftKey
                CntFP.cntsubFP_Disp(2)
            ' Keys.F1 is 112, so F1 becomes function 1 and F12 becomes function 12. CntFP then
            ' raises cntFkey_Down for keys that are enabled.
            Case Keys.F1 To Keys.F24
                CntFP.cntFkey_Down_Chk(e.KeyCode - 111)
            ' Up does nothing inside the grid and in the store field. Elsewhere it moves focus to
            ' the previous control.
            Case Keys.Up
                If Me.ActiveControl Is mrsMEISAI Then
                ElseIf Me.ActiveControl Is txtTenpo Then
                    Exit Sub
                Else
                    ' The flag is raised only around the move, so the customer field's Validated
                    ' handler moves backward too, and it is cleared again immediately afterwards.
                    mblnFlgUpKey = True
                    SelectNextControl(Me.ActiveControl, False, True, True, True)
                    mblnFlgUpKey = False
                End If
            Case Keys.Down
                ' Down moves focus forward except in the grid and in the slip-number field; Enter
                ' in the slip-number field is handled by txtDenp_KeyDown.
                If Me.ActiveControl Is mrsMEISAI Then
                ElseIf Me.ActiveControl Is txtDenp Then
                Else
                    SelectNextControl(Me.ActiveControl, True, True, True, True)
                End If
            Case Keys.PageUp
            Case Keys.PageDown
        End Select
    End Sub
#End Region

#Region "  キーアップイベント(frmMT0901_KeyUp)"
    Private Sub frmMT0901_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.ShiftKey Then
            CntFP.cntsubFP_Disp(1)
        End If
    End Sub
#End Region

#Region "  マウスイベント(CntFP_cntFkey_Mouse)"
    ''' <summary>
    ''' While the pointer is over the Exit, Cancel or Staff key, both field validation flags are
    ''' switched off. This lets those keys be clicked without first passing the check of the field
    ''' being left. Leaving the key switches validation back on.
    ''' </summary>
    Private Sub CntFP_cntFkey_Mouse(ByVal e As Boolean, ByVal intI As Integer) Handles CntFP.cntFkey_Mouse
        If Not e Then           'カーソルが外れた時
            mblnChk_Cancel = False
            NnsTextBox.NnsTextBox.NnsExitCheckSh = True
        Else
            If intI = F終了 Or intI = F中止 Or intI = F担当 Then
                NnsTextBox.NnsTextBox.NnsExitCheckSh = False
                mblnChk_Cancel = True
            End If
        End If
    End Sub
#End Region

#Region "  Ｆキーイベント(CntFP_cntFkey_Down)"
    ''' <summary>
    ''' Dispatcher for function numbers raised by the panel, whether from a key press or a click.
    ''' </summary>
    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
        Dim w_frmMT0901_設定 As frmMT0901_設定
        Select Case e
            Case F終了
                Me.Close()

            ' Cancel abandons the slip in progress: the key fields are reset, the grid and array
            ' are emptied, the message line is blanked, and focus returns to the configured start
            ' field.
            Case F中止
                Call sub画面初期化(False)
                CntFP.mcntFPstrMsg = ""
                CntFP.cntsubFP_Disp(5)
                Call subSetFocus_KeyControl()

            ' Switches to new entry and blanks the slip number, so the next Enter in that field
            ' allocates a fresh number.
            Case F新規
                genmMode = 処理Mode.新規
                Call sub処理区分画面設定(genmMode)
                txtDenp.Text = ""
                mblnFkeyUse(F検索) = False
                subFkey_Function()

            ' Change mode needs a password dialog that returns Yes when gintIni伝票変更Pass is above
            ' zero; with the value 0 the dialog is skipped.
            Case F変更
                Dim w_FrmPassWard As FrmPassWard.frmPassW = Nothing
                If 0 < gintIni伝票変更Pass Then 'ＡＳＰ専用
                    w_FrmPassWard = New FrmPassWard.frmPassW
                    w_FrmPassWard.ShowDialog()
                End If
                ' OrElse matters here: when the setting is 0, w_FrmPassWard is Nothing and its
                ' DialogResult is never read.
                If 0 = gintIni伝票変更Pass OrElse w_FrmPassWard.DialogResult = Windows.Forms.DialogResult.Yes Then                    'ＡＳＰ専用
                    genmMode = 処理Mode.変更
                    Call sub処理区分画面設定(genmMode)
                    mblnFkeyUse(F検索) = True
                    subFkey_Function()
                    Call subSetFocus_KeyControl()
                End If
                If w_FrmPassWard IsNot Nothing Then w_FrmPassWard.Dispose()

            ' Delete mode follows the same password rule, using gintIni伝票削除Pass.
            Case F削除
                Dim w_FrmPassWard As FrmPassWard.frmPassW = Nothing
                If 0 < gintIni伝票削除Pass Then 'ＡＳＰ専用
                    w_FrmPassWard = New FrmPassWard.frmPassW
                    w_FrmPassWard.ShowDialog()
                End If
                If 0 = gintIni伝票削除Pass OrElse w_FrmPassWard.DialogResult = Windows.Forms.DialogResult.Yes Then        'ＡＳＰ専用
                    genmMode = 処理Mode.削除
                    Call sub処理区分画面設定(genmMode)
                    mblnFkeyUse(F検索) = True
                    subFkey_Function()
                    Call subSetFocus_KeyControl()
                End If
                If w_FrmPassWard IsNot Nothing Then w_FrmPassWard.Dispose()

            ' Search applies only in change or delete mode. A slip picked in the search dialog is
            ' read through fncGet_1伝票 and shown only when at least one detail row came back.
            Case F検索
                If genmMode = 処理Mode.変更 Or genmMode = 処理Mode.削除 Then
                    If fnc検索_FrmDENP_GET() Then           '引当伝票番号を検索
                        If 0 < fncGet_1伝票() Then           '引当伝票の内容を取得
                            sub表示_1伝票()
                        End If
                    End If
                End If


            ' On a successful submit, the screen returns to the idle state in the same mode. In
            ' new mode the slip number is also blanked so the next Enter allocates a fresh one.
            Case F実行
                If mblnDoubleAction Then Exit Sub  'ダブルアクションの防止
                If fnc実行処理(genmMode) Then
                    Call sub画面初期化(False)
                    If genmMode = 処理Mode.新規 Then
                        txtDenp.Text = ""
                        txtDenp.Refresh()
                    End If
                    ' Makes the next header GotFocus keep the result message on the panel instead
                    ' of replacing it with the field guide.
                    gblnFlgGuidMsg残す = True
                    Call subSetFocus_KeyControl()
                End If
                mblnDoubleAction = False

            ' Passing -14 makes fnc検索ByMasterGet re-check the selected staff code with its
            ' password before accepting it.
            Case F担当    '担当者
                mblnChk_Cancel = False

                Call fnc検索ByMasterGet(-14, Nothing)
                CntFP.cntsubFP_Disp(1)

            ' When the settings dialog returns Yes, gudt項目Data is written to the XML file and read
            ' back. The field layout is then applied again, and all key fields are reset to their
            ' defaults.
            Case F設定
                w_frmMT0901_設定 = New frmMT0901_設定
                w_frmMT0901_設定.ShowDialog()
                If w_frmMT0901_設定.DialogResult = Windows.Forms.DialogResult.Yes Then
                    subSaveMyXML()
                    subXml_画面定義_Read()
                    subXml_to_項目Data()
                    sub画面項目セット処理()
                    sub画面初期化(True)
                End If
                w_frmMT0901_設定.Dispose()
                w_frmMT0901_設定 = Nothing
                CntFP.cntsubFP_Disp(1)
                Call subSetFocus_KeyControl()

        End Select
    End Sub
#End Region

#Region "  MYXMLファイルへの保存処理(subSaveMyXML)"
    ''' <summary>
    ''' Each key field's definition is turned into one line by fncMake1Line. Xml名称, XmlTitle and
    ''' XmlMyPrinter keep the values from the last read.
    ''' </summary>
    Private Sub subSaveMyXML()
        Dim strFilePath As String
        Dim w_stmWrite As System.IO.StreamWriter
        Dim w_xmlSerializer As System.Xml.Serialization.XmlSerializer
        strFilePath = gstrAPL_PATH & C_FILE_MyXML
        ' Append False overwrites the file. The encoding must stay the same as the reader's, which
        ' also uses Encoding.Default.
        w_stmWrite = New System.IO.StreamWriter(strFilePath, False, System.Text.Encoding.Default)
        w_xmlSerializer = New System.Xml.Serialization.XmlSerializer(GetType(XmlData))
        mXml画面定義.Xml店舗 = fncMake1Line(gudt項目Data(KeyCtrl.店舗))
        mXml画面定義.Xml得意先 = fncMake1Line(gudt項目Data(KeyCtrl.得意先))
        mXml画面定義.Xml担当者 = fncMake1Line(gudt項目Data(KeyCtrl.担当者))
        mXml画面定義.Xml伝票日付 = fncMake1Line(gudt項目Data(KeyCtrl.伝票日付))
        mXml画面定義.Xml伝票番号 = fncMake1Line(gudt項目Data(KeyCtrl.伝票番号))

        w_xmlSerializer.Serialize(w_stmWrite, mXml画面定義)
        w_stmWrite.Close()
    End Sub
#End Region


#Region "  画面初期化時の処理区分設定(sub処理区分画面設定)"
    ''' <summary>
    ''' Sets the colours, the mode label and the grid edit type for each mode. Only delete mode
    ''' makes the grid read-only, so a slip being deleted cannot be edited.
    ''' </summary>
    Private Sub sub処理区分画面設定(ByVal enmMode As 処理Mode)
        Select Case enmMode
            Case 処理Mode.新規
                Me.BackColor = gcolB新規
                Me.pnlKey.BackColor = gcolB新規
                Me.lbl処理区分.Text = gstr新規処理
                Me.lbl処理区分.ForeColor = gcolF新規
                Me.lbl処理区分.Text = gstr新規処理
                Me.mrsMEISAI.EditType = GrapeCity.Win.ElTabelle.EditType.Overwrite
            Case 処理Mode.変更
                Me.BackColor = gcolB変更
                Me.pnlKey.BackColor = gcolB変更
                Me.lbl処理区分.Text = gstr新規処理
                Me.lbl処理区分.ForeColor = gcolF変更
                Me.lbl処理区分.Text = gstr変更処理
                Me.mrsMEISAI.EditType = GrapeCity.Win.ElTabelle.EditType.Overwrite
            Case 処理Mode.削除
                Me.BackColor = gcolB削除
                Me.pnlKey.BackColor = gcolB削除
                Me.lbl処理区分.Text = gstr新規処理
                Me.lbl処理区分.ForeColor = gcolF削除
                Me.lbl処理区分.Text = gstr削除処理
                Me.mrsMEISAI.EditType = GrapeCity.Win.ElTabelle.EditType.ReadOnly
            Case 処理Mode.Free
                Me.BackColor = gcolBフリー
                Me.pnlKey.BackColor = gcolBフリー
                Me.lbl処理区分.Text = ""
                Me.lbl処理区分.ForeColor = gcolBフリー
                Me.lbl処理区分.Text = ""
                Me.mrsMEISAI.EditType = GrapeCity.Win.ElTabelle.EditType.Overwrite
        End Select
    End Sub
#End Region

#Region "  処理区分によるＦキー設定(sub処理区分Fkey設定)"
    ''' <summary>
    ''' The set used once a slip is open: for all three modes only Cancel and Execute are enabled.
    ''' The user must finish with F12 or abandon with F3 before choosing another mode.
    ''' </summary>
    Private Sub sub処理区分Fkey設定(ByVal enmMode As 処理Mode)
        Select Case enmMode
            Case 処理Mode.新規
                mblnFkeyUse(F終了) = False
                mblnFkeyUse(F中止) = True
                mblnFkeyUse(F新規) = False
                mblnFkeyUse(F変更) = False
                mblnFkeyUse(F削除) = False
                mblnFkeyUse(F印刷) = False
                mblnFkeyUse(F検索) = False
                mblnFkeyUse(F実行) = True
                mblnFkeyUse(F担当) = False
                mblnFkeyUse(F設定) = False
            Case 処理Mode.変更, 処理Mode.削除
                mblnFkeyUse(F終了) = False
                mblnFkeyUse(F中止) = True
                mblnFkeyUse(F新規) = False
                mblnFkeyUse(F変更) = False
                mblnFkeyUse(F削除) = False
                mblnFkeyUse(F印刷) = False
                mblnFkeyUse(F検索) = False
                mblnFkeyUse(F実行) = True
                mblnFkeyUse(F担当) = False
                mblnFkeyUse(F設定) = False
        End Select
        Call subFkey_Function()
    End Sub
#End Region

#Region "  担当者の取得(subTANTO_Get,subTANTO_OK)"
    ''' <summary>
    ''' Checks the staff code in header slot 8 for company gintIni会社. blnCheck False accepts a known
    ''' code without a password. True asks for the password when the staff record has a non-zero
    ''' one. The whole check is skipped while mblnChk_Cancel is set.
    ''' </summary>
    Private Sub subTANTO_Get(ByVal blnCheck As Boolean)
        Dim blnFlag As Boolean
        Dim intMaster As Integer = -14
        mblnERR_On = True
        If Not mblnChk_Cancel Then
            Dim lngTANTO As Long = CLng(CntHP.mcntHP_NAME(8))
            gobjTanto.mintKAISYA = gintIni会社
            gobjTanto.mlngCD = lngTANTO
            blnFlag = gobjTanto.fncTANTO_Check()
            ' Known code: it is accepted at once unless blnCheck is True and the staff has a
            ' password.
            If blnFlag Then
                If Not blnCheck Then
                    subTANTO_OK(lngTANTO)
                ElseIf gobjTanto.mintPassWord = 0 Then
                    subTANTO_OK(lngTANTO)
                Else
                    ' A wrong password opens the staff search. A pick there calls this method
                    ' again with blnCheck True, so the prompts repeat until a code passes or the
                    ' dialog is cancelled.
                    gobjPassWord.ShowDialog()
                    If gobjTanto.mintPassWord = gobjPassWord.mintPassWord Then
                        subTANTO_OK(lngTANTO)
                    Else
                        Dim strチェック As String = "パスワードが違います。担当者入力できません"
                        MessageBox.Show(strチェック, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        mblnERR_On = True
                        Call fnc検索ByMasterGet(intMaster, Nothing)
                    End If
                End If
            Else
                ' Unknown code: slot 9 shows the not-registered text and the staff search opens.
                CntHP.mcntHP_NAME(9) = "担当者未登録"
                mblnERR_On = True
                Call fnc検索ByMasterGet(intMaster, Nothing)
            End If
        End If
        CntHP.mcntHP_Disp()
        mblnChk_Cancel = False
    End Sub

    ''' <summary>
    ''' Accepting a staff code updates header slots 8 and 9 and the global staff code and level.
    ''' FormClosed later saves those globals into the start-up settings.
    ''' </summary>
    Private Sub subTANTO_OK(ByVal lngTANTO As Long)
        CntHP.mcntHP_NAME(8) = lngTANTO.ToString
        CntHP.mcntHP_NAME(9) = gobjTanto.mstrTANTO_Name
        glngIni担当者 = lngTANTO
        gintIni担当Level = gobjTanto.mintLevel
        mblnERR_On = False
    End Sub
#End Region

#Region "  実行処理(fnc実行処理)"
    ''' <summary>
    ''' Returns True only when the database call succeeds. Every rejection before the database call
    ''' returns False, and the F12 handler then leaves the screen as it is.
    ''' </summary>
    Private Function fnc実行処理(ByVal enmMode As 処理Mode) As Boolean
        Dim blnRet As Boolean
        Dim dlgRet As DialogResult
        Dim strチェック As String = ""
        Dim str処理 As String = ""
        mblnDoubleAction = True
        ' The grid always keeps one trailing "*" row for new input, so MaxMRows 1 means no detail
        ' row has been completed. With two entered rows, MaxMRows is 3.
        If mrsMEISAI.MaxMRows = 1 Then
            strチェック = "データが完全に入力されていません。 処理を中止します。"
            MessageBox.Show(strチェック, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If
        ' fncCheck_HeddaKeyValue reports and focuses the first missing or unknown key field
        ' itself.
        If Not fncCheck_HeddaKeyValue() Then Return False
        ' A new slip is refused when fncGetDenpCount finds the same key already in the database.
        If enmMode = 処理Mode.新規 AndAlso 0 < fncGetDenpCount() Then
            strチェック = "既にこの伝票はあります。 新規登録処理を中止します。"
            MessageBox.Show(strチェック, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If
        ' The confirmation dialog appears only when gblnIni実行chk is set; No abandons the submit.
        If gblnIni実行chk Then
            Select Case enmMode
                Case 処理Mode.新規
                    str処理 = "　新規登録処理　"
                Case 処理Mode.変更
                    str処理 = "　変更登録処理　"
                Case 処理Mode.削除
                    str処理 = "　削除処理　"
            End Select
            strチェック = str処理 & "を実行してもいよろしいですか？　"
            dlgRet = MessageBox.Show(strチェック, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If dlgRet = Windows.Forms.DialogResult.No Then Return False
        End If
        CntFP.mcntFPstrMsg = str処理 & " 実行中・・・"
        CntFP.cntsubFP_Disp(5)

        Dim intI As Integer
        ' Key for the write. lngKYAKU comes from lblKmfCD, the code filled in from the customer
        ' master, while lngCCD is the code as typed. S_DATE and DDATE both come from the slip
        ' date.
        With gobjURTZ.mudtKey         '主キー
            .intKAISYA = gintIni会社
            .intS_DATE = fncCheck_CInt(txtSDate.Text)
            .intTENPO = fncCheck_CInt(txtTenpo.Text)
            ' The same category value is used by fncGet_1伝票 and fncGetDenpCount, so reads,
            ' duplicate checks and writes all address the same slips.
            .intKUBN = 30
            .lngKYAKU = fncCheck_CLng(lblKmfCD.Text)
            .lngCCD = fncCheck_CLng(txt顧客.Text)
            .intDDATE = fncCheck_CInt(txtSDate.Text)
            .intDENP = fncCheck_CInt(txtDenp.Text)
        End With
        ' After this assignment, mudtT refers to the same array object as gudtMeisai, so the staff
        ' stamping below also changes gudtMeisai.
        ReDim gobjURTZ.mudtT(gudtMeisai.Length)
        gobjURTZ.mudtT = gudtMeisai
        With gobjURTZ
            .mintTNMTNO = gintIni端末
            .mlngTANTO = fncCheck_CLng(txtTanto.Text)
            .mintKaisya = gintIni会社
            .mstrPGMID = gstrPGMID
            ' Number of completed rows, without the trailing "*" row. MaxMRows 3 gives 2 rows,
            ' held in gudtMeisai(1) and (2).
            .mintT_udt_Max = mrsMEISAI.MaxMRows - 1
            ' gintReadMax is set by sub表示_1伝票 to the row count of the last slip loaded.
            .mintT_Raed_Max = gintReadMax
        End With
        ' Every element, including unused element 0 and the spare elements beyond the last row,
        ' gets the header staff code.
        For intI = 0 To gobjURTZ.mudtT.Length - 1
            gobjURTZ.mudtT(intI).lngTANTO = gobjURTZ.mlngTANTO
        Next

        Select Case enmMode
            Case 処理Mode.新規
                blnRet = gobjURTZ.fnc入金伝票_Insert()
                strチェック = "伝票番号 :   " & txtDenp.Text & " を新規登録しました。"
            Case 処理Mode.変更
                blnRet = gobjURTZ.fnc入金伝票_Update()
                strチェック = "伝票番号 :   " & txtDenp.Text & " を変更登録しました。"
            Case 処理Mode.削除
                blnRet = gobjURTZ.fnc入金伝票_Delete()
                strチェック = "伝票番号 :   " & txtDenp.Text & " を削除しました。"
        End Select
        ' Success is reported on the panel, where F12's follow-up keeps it visible. Failure uses a
        ' message box and blanks the panel.
        If blnRet Then
            CntFP.mcntFPstrMsg = strチェック
            CntFP.cntsubFP_Disp(5)
        Else
            strチェック = "伝票番号 :   " & txtDenp.Text & " の登録(削除)に失敗しました。"
            MessageBox.Show(strチェック, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            CntFP.mcntFPstrMsg = ""
            CntFP.cntsubFP_Disp(5)
        End If
        Return blnRet
    End Function
#End Region

#Region "  画面定義の１行作成(fncMake1Line)"
    ''' <summary>
    ''' Builds one definition line of nine comma-separated fields. For example, name "X", level 1,
    ''' init 0, index 3, tab stop 1, focus 0, default "1", memos "a" and "b" give
    ''' "X,0001,0000,0003,0001,00000,       1,a,b". A comma inside the name or a memo would shift
    ''' the fields when the line is split again.
    ''' </summary>
    Private Function fncMake1Line(ByVal udt項目Data As 項目) As String
        Dim strLine As String = udt項目Data.strName
        strLine = strLine & "," & Format(udt項目Data.intLevel, "0000")
        strLine = strLine & "," & Format(udt項目Data.intInit, "0000")
        strLine = strLine & "," & Format(udt項目Data.intIndex, "0000")
        strLine = strLine & "," & Format(udt項目Data.intTabStop, "0000")
        strLine = strLine & "," & Format(udt項目Data.intFocus, "00000")
        ' The default value is padded to eight characters here. sub各項目定義変換処理 trims it again when
        ' the line is read back.
        strLine = strLine & "," & udt項目Data.strNewSet.PadLeft(8)
        strLine = strLine & "," & udt項目Data.strMemo1
        strLine = strLine & "," & udt項目Data.strMemo2
        fncMake1Line = strLine
    End Function
#End Region

#Region "  ヘッダーパネルの初期設定(subInit_HeadPanel)"
    ''' <summary>
    ''' Header slots 0 to 8 hold the title, name, version and the store, terminal and staff captions
    ''' with their values. Slot 8 is later read and written as the current staff code.
    ''' </summary>
    Private Sub subInit_HeadPanel()
        With CntHP
            .mcntHP_Init()
            .mcntHP_NAME(0) = mXml画面定義.XmlTitle
            .mcntHP_NAME(1) = gstrName
            .mcntHP_NAME(2) = gstrVER
            .mcntHP_NAME(3) = "店舗番号:"
            .mcntHP_NAME(4) = gintIni店舗.ToString
            .mcntHP_NAME(5) = "端末番号:"
            .mcntHP_NAME(6) = gintIni端末.ToString
            .mcntHP_NAME(7) = "担当者:"
            .mcntHP_NAME(8) = glngIni担当者.ToString
        End With
        With Me
            .MaximizeBox = False
            .MinimizeBox = False
            .ControlBox = False
            .StartPosition = FormStartPosition.CenterScreen
            .KeyPreview = True
            ' The window title is "MT0901" followed by the configured title with all spaces
            ' removed.
            .Text = "MT0901" & Replace(.CntHP.mcntHP_NAME(0), " ", "")
            .FormBorderStyle = Windows.Forms.FormBorderStyle.Fixed3D
            .lbl処理区分.BorderStyle = BorderStyle.None
            .lblKAMOKU_NM1.BorderStyle = BorderStyle.None
            .lblKAMOKU_NM2.BorderStyle = BorderStyle.None
        End With
        With Me
            ' Each key field's Tag holds its KeyCtrl index. HeddaControl_GotFocus uses it to find
            ' the field's guide text, and mctrlKey lets loops reach the fields by the same index.
            .txtTenpo.Tag = KeyCtrl.店舗
            .txt顧客.Tag = KeyCtrl.得意先
            .txtTanto.Tag = KeyCtrl.担当者
            .txtSDate.Tag = KeyCtrl.伝票日付
            .txtDenp.Tag = KeyCtrl.伝票番号
            mctrlKey(KeyCtrl.店舗) = .txtTenpo
            mctrlKey(KeyCtrl.得意先) = .txt顧客
            mctrlKey(KeyCtrl.担当者) = .txtTanto
            mctrlKey(KeyCtrl.伝票日付) = .txtSDate
            mctrlKey(KeyCtrl.伝票番号) = .txtDenp
        End With
    End Sub
#End Region

#Region "  ファンクションパネルの初期設定(subInit_FuncPanel)"
    ''' <summary>
    ''' Defines the label and colours of every used function number. Only index 0, Exit, Staff and
    ''' Settings start enabled. blnFkeyUse is passed ByRef and receives copies of flags 1 to 24, so
    ''' mblnFkeyUse starts out matching the panel.
    ''' </summary>
    Private Sub subInit_FuncPanel(ByRef blnFkeyUse() As Boolean)
        Dim intI As Integer
        With CntFP
            .mcntFP_Init()
            .mcntFPintF_FUNC(0) = True
            .mcntFPintF_FUNC(F終了) = True
            .mcntFPstrL_NAME(F終了) = "F1"
            .mcntFPstrB_NAME(F終了) = "終了"
            .mcntFPcolBColor(F終了) = Color.LightCoral
            .mcntFPcolFColor(F終了) = Color.Black
            .mcntFPintF_FUNC(F中止) = False
            .mcntFPstrL_NAME(F中止) = "F3"
            .mcntFPstrB_NAME(F中止) = "中止"
            .mcntFPcolBColor(F中止) = Color.LightPink
            .mcntFPcolFColor(F中止) = Color.Red
            .mcntFPintF_FUNC(Fフリー) = False
            .mcntFPstrL_NAME(Fフリー) = "F5"
            .mcntFPstrB_NAME(Fフリー) = "フリー"
            .mcntFPcolBColor(Fフリー) = gcolBフリー
            .mcntFPcolFColor(Fフリー) = gcolFフリー
            .mcntFPintF_FUNC(F新規) = False
            .mcntFPstrL_NAME(F新規) = "F6"
            .mcntFPstrB_NAME(F新規) = "新規"
            .mcntFPcolBColor(F新規) = gcolB新規
            .mcntFPcolFColor(F新規) = gcolF新規
            .mcntFPintF_FUNC(F変更) = False
            .mcntFPstrL_NAME(F変更) = "F7"
            .mcntFPstrB_NAME(F変更) = "変更"
            .mcntFPcolBColor(F変更) = gcolB変更
            .mcntFPcolFColor(F変更) = gcolF変更
            .mcntFPintF_FUNC(F削除) = False
            .mcntFPstrL_NAME(F削除) = "F8"
            .mcntFPstrB_NAME(F削除) = "削除"
            .mcntFPcolBColor(F削除) = gcolB削除
            .mcntFPcolFColor(F削除) = gcolF削除
            .mcntFPintF_FUNC(F印刷) = False
            .mcntFPstrL_NAME(F印刷) = "F9"
            .mcntFPstrB_NAME(F印刷) = "印字"
            .mcntFPcolBColor(F印刷) = gcolB印字
            .mcntFPcolFColor(F印刷) = gcolF印字
            .mcntFPintF_FUNC(F検索) = False
            .mcntFPstrL_NAME(F検索) = "F11"
            .mcntFPstrB_NAME(F検索) = "検索"
            .mcntFPcolBColor(F検索) = Color.LightGray
            .mcntFPcolFColor(F検索) = Color.Black
            .mcntFPintF_FUNC(F実行) = False
            .mcntFPstrL_NAME(F実行) = "F12"
            .mcntFPstrB_NAME(F実行) = "実行"
            .mcntFPcolBColor(F実行) = Color.WhiteSmoke
            .mcntFPcolFColor(F実行) = Color.DarkGreen
            .mcntFPintF_FUNC(F担当) = True
            .mcntFPstrL_NAME(F担当) = "F1 "
            .mcntFPstrB_NAME(F担当) = "担当者"
            .mcntFPcolBColor(F担当) = Color.LightGray
            .mcntFPcolFColor(F担当) = Color.Black
            .mcntFPintF_FUNC(F設定) = True
            .mcntFPstrL_NAME(F設定) = "F5 "
            .mcntFPstrB_NAME(F設定) = "設定"
            .mcntFPcolBColor(F設定) = Color.LightGray
            .mcntFPcolFColor(F設定) = Color.Black
            For intI = 1 To 24
                blnFkeyUse(intI) = .mcntFPintF_FUNC(intI)
            Next
        End With
    End Sub
#End Region

#Region "  明細部の設定(subSet_MrsPropaty)"
    ''' <summary>
    ''' Grid behaviour: alternating white and light-cyan rows, fixed column widths, overwrite
    ''' editing, and arrow keys that leave the grid. Users cannot add rows directly; new rows appear
    ''' only through fncCheckSet_MrsValue.
    ''' </summary>
    Private Sub subSet_MrsPropaty()
        Dim keyActions() As GrapeCity.Win.ElTabelle.MKeyAction
        Dim colPattern() As Color
        Dim intNoAction() As Integer
        With mrsMEISAI
            colPattern = New Color() {Color.White, Color.FromArgb(192, 255, 255)}
            .AlternateMRowColor = True
            .MRowColorPattern = colPattern
            ' Enter moves to the next cell and wraps to the next row, which lets LeaveCell see the
            ' move as EnterKeyMove.
            keyActions = New GrapeCity.Win.ElTabelle.MKeyAction() {GrapeCity.Win.ElTabelle.MKeyAction.NextCellWithWrap}
            .Shortcuts.Add(Keys.Return, keyActions)
            ' F4 is bound to the action value -1.
            intNoAction = New Integer() {-1}
            .Shortcuts.Add(Keys.F4, intNoAction)
            .KeepHighlighted = False
            .ColumnHeaders.AllowResize = GrapeCity.Win.ElTabelle.DirectionMode.None
            .EditType = GrapeCity.Win.ElTabelle.EditType.Overwrite
            .HighlightEditText = True
            .ExitOnArrows = True
            .AllowUserToAddMRows = False
        End With
    End Sub
#End Region

#Region "  MYXMLファイルの読込処理(subXml_画面定義_Read)"
    ''' <summary>
    ''' Deserializes the definition file, converts it into gudt項目Data and applies it to the header
    ''' controls. Any exception from those three steps closes the reader and ends the application.
    ''' </summary>
    Private Sub subXml_画面定義_Read()
        Dim w_stmRead As System.IO.StreamReader
        Dim w_xmlSerializer As System.Xml.Serialization.XmlSerializer
        Dim strFilePath As String = gstrAPL_PATH & C_FILE_MyXML
        w_xmlSerializer = New System.Xml.Serialization.XmlSerializer(GetType(XmlData))
        w_stmRead = New System.IO.StreamReader(strFilePath, System.Text.Encoding.Default)
        Dim strMsg As String
        Try
            Me.mXml画面定義 = CType(w_xmlSerializer.Deserialize(w_stmRead), XmlData)
            w_stmRead.Close()
            subXml_to_項目Data()
            sub画面項目セット処理()
        Catch ex As Exception
            w_stmRead.Close()
            strMsg = "運用設定情報の取得エラー" & vbCrLf & "プログラムを終了します"
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End
        End Try
    End Sub

    ''' <summary>
    ''' Slots 0 and 1 of gudt項目Data hold the title and printer names. The key fields go to their
    ''' KeyCtrl indices.
    ''' </summary>
    Private Sub subXml_to_項目Data()
        gudt項目Data(0).strName = mXml画面定義.XmlTitle
        gudt項目Data(1).strName = mXml画面定義.XmlMyPrinter
        Dim strData() As String = Split(mXml画面定義.Xml店舗, ",")
        sub各項目定義変換処理(strData, KeyCtrl.店舗)
        strData = Split(mXml画面定義.Xml得意先, ",")
        sub各項目定義変換処理(strData, KeyCtrl.得意先)
        strData = Split(mXml画面定義.Xml担当者, ",")
        sub各項目定義変換処理(strData, KeyCtrl.担当者)
        strData = Split(mXml画面定義.Xml伝票日付, ",")
        sub各項目定義変換処理(strData, KeyCtrl.伝票日付)
        strData = Split(mXml画面定義.Xml伝票番号, ",")
        sub各項目定義変換処理(strData, KeyCtrl.伝票番号)
    End Sub

    ''' <summary>
    ''' Needs at least nine comma-separated fields. Fields 1 to 5 must convert with CInt; during
    ''' start-up the Try block in subXml_画面定義_Read turns a failure into the end of the application.
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        With gudt項目Data(intI)
            .strName = strData(0)
            .intLevel = CInt(strData(1))
            .intInit = CInt(strData(2))
            .intIndex = CInt(strData(3))
            .intTabStop = CInt(strData(4))
            .intFocus = CInt(strData(5))
            ' The default value is trimmed here to remove the padding that fncMake1Line adds when
            ' it writes the line.
            .strNewSet = strData(6).Trim
            .strMemo1 = strData(7).Trim.TrimEnd
            .strMemo2 = strData(8).TrimEnd
        End With
    End Sub

    Private Sub sub画面項目セット処理()
        With Me
            subSet画面項目属性(KeyCtrl.店舗, .lblTenpoCD, .txtTenpo, .lblTenpoNM)
            subSet画面項目属性(KeyCtrl.得意先, .lbl顧客CCD, .txt顧客, .lbl顧客NM)
            subSet画面項目属性(KeyCtrl.担当者, .lblTantoCD, .txtTanto, .lblTantoNM)
            subSet画面項目属性(KeyCtrl.伝票日付, .lblSDate, .txtSDate, Nothing)
            subSet画面項目属性(KeyCtrl.伝票番号, .lblDenp, .txtDenp, Nothing)
        End With
    End Sub

    ''' <summary>
    ''' Every control is hidden first and shown again only when intLevel is above zero, so a field
    ''' with level 0 stays hidden and keeps its old tab settings.
    ''' </summary>
    Private Sub subSet画面項目属性(ByVal intI As Integer, ByVal lbl項目名 As Label, ByVal NnsTxt As Control, Optional ByVal lblコメント As Label = Nothing)
        If lbl項目名 IsNot Nothing Then lbl項目名.Visible = False
        NnsTxt.Visible = False
        If lblコメント IsNot Nothing Then lblコメント.Visible = False
        With gudt項目Data(intI)
            If .intLevel > 0 Then
                If lbl項目名 IsNot Nothing Then lbl項目名.Visible = True
                NnsTxt.Visible = True
                If lbl項目名 IsNot Nothing Then lbl項目名.Text = Trim(.strName)
                NnsTxt.TabIndex = .intIndex
                ' Any non-zero tab-stop value becomes True.
                NnsTxt.TabStop = CBool(.intTabStop)
                If lblコメント IsNot Nothing Then lblコメント.Visible = True
            End If
        End With
    End Sub
#End Region

#Region "  フォーカスイベント(HeddaControl_GotFocus)"
    ''' <summary>
    ''' Shows the focused field's guide text (strMemo1) on the function panel.
    ''' </summary>
    Private Sub HeddaControl_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
     txtTenpo.GotFocus _
     , txt顧客.GotFocus _
     , txtTanto.GotFocus _
     , txtSDate.GotFocus _
     , txtDenp.GotFocus
        Dim intI As Integer
        ' The flag is consumed on first use, so only the first focus after a submit keeps the
        ' result message.
        If gblnFlgGuidMsg残す Then
            gblnFlgGuidMsg残す = False
            Exit Sub
        End If
        intI = CInt(CType(sender, Control).Tag)
        CntFP.mcntFPstrMsg = gudt項目Data(intI).strMemo1
        CntFP.cntsubFP_Disp(5)
    End Sub
#End Region

#Region " 店舗番号のイベント(txtTenpo_Validated,txtTenpo_KeyDown)"
    '---マスター検索---
    Private Sub txtTenpo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTenpo.KeyDown

        ' Home opens the search for the same master number that fnc検索ByMasterGet limits to codes 0
        ' to 999. A pick fills the code; a cancel re-reads the name for whatever is typed.
        If e.KeyCode = Keys.Home Then
            Dim intMaster As Integer = 3
            Dim lngCD As Long = fnc検索ByMasterGet(intMaster, lblTenpoNM)
            If -1 < lngCD Then
                txtTenpo.Text = lngCD.ToString
            Else
                lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, fncCheck_CInt(txtTenpo.Text))
            End If
        End If
        lblTenpoNM.Refresh()
    End Sub

    ''' <summary>
    ''' Also reached by clicking the field's caption. It does nothing while the store is locked, and
    ''' a pick moves focus straight to the customer field.
    ''' </summary>
    Private Sub txtTenpo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTenpo.DoubleClick, lblTenpoCD.Click
        Dim intMaster As Integer = 3
        Dim lngCD As Long
        If txtTenpo.Enabled = False Then Exit Sub
        '店舗コードTxt検索
        lngCD = fnc検索ByMasterGet(intMaster, lblTenpoNM)
        If -1 < lngCD Then
            txtTenpo.Text = lngCD.ToString
            txt顧客.Focus()
        Else
            Me.lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, fncCheck_CInt(txtTenpo.Text))
            Me.txtTenpo.Focus()
        End If
        lblTenpoNM.Refresh()
    End Sub

    ''' <summary>
    ''' An unregistered store is allowed through; only the name label changes. A result of 0 (check
    ''' skipped or empty field) leaves the label as it was.
    ''' </summary>
    Private Sub txtTenpo_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTenpo.Validated
        Dim bln未登録_許可 As Boolean = True
        Dim intRet As Integer
        Dim strNM As String = ""

        intRet = fncGetNM(bln未登録_許可, sender, strNM, gdtbTENPO)  'ＡＳＰ専用
        If intRet = -1 Then
            lblTenpoNM.Text = gstrMsg店舗未登録
        ElseIf intRet = 1 Then
            lblTenpoNM.Text = strNM
        End If
    End Sub
#End Region


#Region " 得意先コードのイベント(txt顧客_KeyDown,txt顧客_DoubleClick,txt顧客_Validated,sub顧客名称_Get)"
    '---マスター検索---
    Private Sub txt顧客_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt顧客.KeyDown
        ' Home opens the customer search. The chosen code is then looked up with fncGetByCCD to
        ' fill lblKmfCD; a code without a record blanks the field and shows the no-code text.
        If e.KeyCode = Keys.Home Then
            Dim intMaster As Integer = 22
            Dim lngCD As Long = fnc検索ByMasterGet(intMaster, lbl顧客NM)
            If -1 < lngCD Then
                txt顧客.Text = lngCD.ToString
                lblKmfCD.Text = ""
                gobjKmf.mintKaisya = gintIni会社
                If gobjKmf.fncGetByCCD(lngCD) Then
                    lblKmfCD.Text = gobjKmf.mudtKMF(0).mlngCD.ToString
                Else
                    txt顧客.Text = ""
                    lbl顧客NM.Text = "顧客ｺｰﾄﾞ(CD) なし"
                End If
            End If
        End If
    End Sub

    '---検索2(ダブルクリック)
    Private Sub txt顧客_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
     txt顧客.DoubleClick _
     , lbl顧客CCD.Click
        ' Same as Home, also reached by clicking the caption; it does nothing while the field is
        ' disabled.
        Dim intMaster As Integer = 22
        Dim lngCD As Long
        If txt顧客.Enabled = False Then Exit Sub
        '得意先コードTxt検索
        lngCD = fnc検索ByMasterGet(intMaster, lbl顧客NM)
        If -1 < lngCD Then
            txt顧客.Text = lngCD.ToString
            lblKmfCD.Text = ""
            gobjKmf.mintKaisya = gintIni会社
            If gobjKmf.fncGetByCCD(lngCD) Then
                lblKmfCD.Text = gobjKmf.mudtKMF(0).mlngCD.ToString
            Else
                txt顧客.Text = ""
                lbl顧客NM.Text = "顧客ｺｰﾄﾞ(CD) なし"
            End If
        End If
    End Sub

    Private Sub txt顧客_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
     txt顧客.Validated
        '顧客
        Call sub顧客名称_Get(True)
    End Sub

    ''' <summary>
    ''' ERR_OK True lets an unregistered code through and moves focus on. False keeps focus in the
    ''' field. The check is skipped while mblnChk_Cancel is set or the text box reports NnsErrValue.
    ''' </summary>
    Private Sub sub顧客名称_Get(ByVal ERR_OK As Boolean)
        Dim blnFlag As Boolean
        mblnERR_On = True
        ' lblKmfCD is cleared before the lookup, so a failed lookup leaves it empty and the header
        ' check later reads 0 from it.
        If mblnChk_Cancel Or txt顧客.NnsErrValue Then
        Else
            lblKmfCD.Text = ""
            If txt顧客.Text = Nothing Then
                txt顧客.Focus()
                mblnERR_On = True
            Else
                Dim lngCCD As Long = fncCheck_CLng(Me.txt顧客.Text)
                ' With gintKYAKU_Lable_CD above zero, the typed value is first converted by
                ' Fnc顧客ラベル処理, and its mlngOutJAN replaces the text. A failed conversion shows an
                ' error and stops the check.
                If 0 < gintKYAKU_Lable_CD Then
                    gobj共通JAN.mlngInJAN = lngCCD
                    gobj共通JAN.mintKYAKU_Label_CD = gintKYAKU_Lable_CD
                    If gobj共通JAN.Fnc顧客ラベル処理() Then
                        lngCCD = gobj共通JAN.mlngOutJAN
                        Me.txt顧客.Text = gobj共通JAN.mlngOutJAN.ToString
                    Else
                        Dim strチェック As String = "得意先ｺｰﾄﾞの値が正しくありません。"
                        MessageBox.Show(strチェック, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        lbl顧客NM.Text = "得意先コード 未登録"
                        Exit Sub
                    End If
                End If
                gobjKmf.mintKaisya = gintIni会社
                blnFlag = gobjKmf.fncGetByCCD(lngCCD)
                ' Found: the name and lblKmfCD are filled, then focus moves forward, or backward
                ' after an Up arrow. The up flag is cleared here as well.
                If blnFlag Then '----- ＤＢ検索 -----
                    txt顧客.Text = lngCCD.ToString
                    lbl顧客NM.Text = gobjKmf.mudtKMF(0).mstrNM
                    lblKmfCD.Text = gobjKmf.mudtKMF(0).mlngCD.ToString
                    mblnERR_On = False
                    Me.SelectNextControl(Me.txt顧客, Not mblnFlgUpKey, True, True, True)
                    If mblnFlgUpKey Then mblnFlgUpKey = False
                Else        'ＤＢに存在しない時
                    lbl顧客NM.Text = "得意先コード 未登録"
                    txt顧客.SelectAll()
                    If ERR_OK Then
                        mblnERR_On = False
                        Me.SelectNextControl(Me.txt顧客, Not mblnFlgUpKey, True, True, True)
                        If mblnFlgUpKey Then mblnFlgUpKey = False
                    Else
                        txt顧客.Focus()
                        mblnERR_On = True
                    End If
                End If
            End If
        End If
        mblnChk_Cancel = False
    End Sub

#End Region


#Region "  担当者のイベント(txtTanto_Validated)"
    ''' <summary>
    ''' Like the store check: an unregistered staff code is allowed, and only the name label
    ''' changes.
    ''' </summary>
    Private Sub txtTanto_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTanto.Validated
        Dim bln未登録_許可 As Boolean = True
        Dim intRet As Integer
        Dim strNM As String = ""

        intRet = fncGetNM(bln未登録_許可, sender, strNM, gdtbTANTO)
        If intRet = -1 Then
            lblTantoNM.Text = gstrMsg担当者未登録
        ElseIf intRet = 1 Then
            lblTantoNM.Text = strNM
        End If
    End Sub
#End Region


#Region "  コードのコード入力チェック(fncGetNM)"
    ''' <summary>
    ''' Returns 1 with strNM set when fncGetNM_MyTable finds the code, -1 when it answers "未登録", and
    ''' 0 when the check was skipped or the field is empty. An empty field keeps focus, and so does
    ''' an unregistered one when bln未登録_許可 is False.
    ''' </summary>
    Private Function fncGetNM(ByVal bln未登録_許可 As Boolean, ByVal sender As Object, ByRef strNM As String, ByVal dtb As DataTable) As Integer
        Dim objNum As Object
        Dim strWork As String
        Dim txtWork As NnsTextBox.NnsTextBox = CType(sender, NnsTextBox.NnsTextBox)
        strWork = ""
        fncGetNM = 0
        mblnERR_On = True
        If mblnChk_Cancel Or txtWork.NnsErrValue Then
        ElseIf txtWork.Text = "" Then '----- NULL -----
            '-------未入力時処理-------
            txtWork.Focus()
            mblnERR_On = True
        Else
            '----- 初期値セット -----
            objNum = txtWork.Text
            strWork = fncGetNM_MyTable(dtb, objNum)
            If Not strWork = "未登録" Then
                txtWork.Text = objNum.ToString
                mblnERR_On = False
                strNM = strWork
                fncGetNM = 1
            Else
                fncGetNM = -1
                If bln未登録_許可 Then
                    mblnERR_On = False
                Else
                    txtWork.SelectAll()
                    txtWork.Focus()
                    mblnERR_On = True
                End If
            End If
        End If
        mblnChk_Cancel = False
    End Function
#End Region

#Region "  初期値のキー項目(subInit_KeyControl)"
    ''' <summary>
    ''' Resets each key field when bln初期化 is True or its intInit is above zero. mblnChk_Cancel is
    ''' raised before each text change so the field's lookup does not run.
    ''' </summary>
    Private Sub subInit_KeyControl(ByVal bln初期化 As Boolean)
        Dim intI As Integer
        For intI = KeyCtrl.店舗 To KeyCtrl.伝票番号
            If 0 < gudt項目Data(intI).intInit Or bln初期化 Then 'ＡＳＰ専用
                mblnChk_Cancel = True
                Select Case intI
                    Case KeyCtrl.店舗
                        ' The store default is the fixed store with its name, or blank when
                        ' gintIni処理店舗 is 99999.
                        If gintIni処理店舗 <> 99999 Then
                            mctrlKey(intI).Text = gintIni処理店舗.ToString
                            Me.lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, gintIni処理店舗)
                        Else
                            mctrlKey(intI).Text = ""
                            Me.lblTenpoNM.Text = ""
                        End If
                    Case KeyCtrl.得意先
                        mctrlKey(intI).Text = gudt項目Data(intI).strNewSet
                        Me.lbl顧客NM.Text = ""
                    Case KeyCtrl.担当者
                        mctrlKey(intI).Text = glngIni担当者.ToString
                        Me.lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, glngIni担当者)
                    Case KeyCtrl.伝票日付
                        ' A blank or zero default leaves the date empty; any other number fills in
                        ' today's date as yyyy/MM/dd. For example, a default of "1" gives today's
                        ' date and "0" gives an empty field.
                        If Trim(gudt項目Data(intI).strNewSet) = "" OrElse CInt(gudt項目Data(intI).strNewSet) = 0 Then
                            mctrlKey(intI).Text = ""
                        Else
                            mctrlKey(intI).Text = Format(Today, "yyyy/MM/dd")
                        End If
                    Case Else
                        mctrlKey(intI).Text = gudt項目Data(intI).strNewSet
                End Select
            End If
        Next
        mblnChk_Cancel = False
    End Sub
#End Region
#Region "  フォーカスセット(subSetFocus_KeyControl)"
    ''' <summary>
    ''' Focuses the first key field, in KeyCtrl order, whose intFocus is above zero. When none
    ''' qualifies, the customer field gets focus.
    ''' </summary>
    Private Sub subSetFocus_KeyControl()
        Dim intI As Integer
        mblnChk_Cancel = True
        For intI = KeyCtrl.店舗 To KeyCtrl.伝票番号
            If 0 < gudt項目Data(intI).intFocus Then
                mctrlKey(intI).Focus()
                mblnChk_Cancel = False
                Exit Sub
            End If
        Next
        mctrlKey(KeyCtrl.得意先).Focus()
        mblnChk_Cancel = False
    End Sub
#End Region
#Region "  初期値のキー項目(fncCheck_HeddaKeyValue)"
    ''' <summary>
    ''' Returns True only when all five key fields are filled, the store, customer and staff codes
    ''' exist in their masters, and the slip number is not zero. The first problem found is reported
    ''' and its field focused.
    ''' </summary>
    Private Function fncCheck_HeddaKeyValue() As Boolean
        Dim intI As Integer
        Dim strチェック As String = ""
        Dim lngCreditCD As Long
        ' Exit For leaves intI on the empty field, so the Focus call below lands on that field.
        For intI = KeyCtrl.店舗 To KeyCtrl.伝票番号
            If mctrlKey(intI).Text = "" Then
                Select Case intI
                    Case KeyCtrl.店舗
                        strチェック = "店舗番号の入力がありません"
                    Case KeyCtrl.得意先
                        strチェック = "得意先番号の入力がありません"
                    Case KeyCtrl.担当者
                        strチェック = "担当者の入力がありません"
                    Case KeyCtrl.伝票日付
                        strチェック = "伝票日付の入力がありません"
                    Case KeyCtrl.伝票番号
                        strチェック = "伝票番号の入力がありません"
                End Select
                Exit For
            End If
        Next
        If strチェック <> "" Then
            MessageBox.Show(strチェック, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            mctrlKey(intI).Focus()
            Return False
        End If

        ' Each later check runs only while strチェック is still empty, so only the first failure is
        ' reported.
        If fncGetNM_MyTable(gdtbTENPO, CInt(Me.txtTenpo.Text)) = "未登録" Then
            strチェック = "店舗番号の登録がありません"
            intI = KeyCtrl.店舗
        End If

        'ＤＢチェックあり得意先    'ＡＳＰ専用
        lngCreditCD = CLng(Me.txt顧客.Text)
        gobjKmf.mintKaisya = gintIni会社
        ' The customer is looked up only for codes above zero; a customer code of 0 skips the
        ' master check.
        If strチェック = "" AndAlso lngCreditCD > 0 Then
            If Not gobjKmf.fncGetByCCD(lngCreditCD) Then
                strチェック = "得意先コードの登録がありません"
                intI = KeyCtrl.得意先
            End If
        End If

        If strチェック = "" AndAlso fncGetNM_MyTable(gdtbTANTO, CInt(Me.txtTanto.Text)) = "未登録" Then
            strチェック = "担当者番号の登録がありません"
            intI = KeyCtrl.担当者
        End If

        If strチェック <> "" Then
            MessageBox.Show(strチェック, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            mctrlKey(intI).Focus()
            Return False
        End If

        ' A slip number of zero is refused without a message.
        If CInt(mctrlKey(KeyCtrl.伝票番号).Text.Trim) = 0 Then Return False
        Return True
    End Function
#End Region

#Region "  TantoTxt検索イベント(txtTanto_KeyDown)"
    '---マスター検索---
    Private Sub txtTanto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTanto.KeyDown
        ' Home uses the plain staff search (positive 14), so no password is asked. F13 passes -14
        ' instead, which re-checks the password.
        If e.KeyCode = Keys.Home Then
            Dim intMaster As Integer = 14
            Dim lngCD As Long = fnc検索ByMasterGet(intMaster, lblTantoNM)
            If -1 < lngCD Then
                txtTanto.Text = lngCD.ToString
            Else
                lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, fncCheck_CInt(txtTanto.Text))
            End If
            lblTantoNM.Refresh()
        End If
    End Sub
    '---検索2(ダブルクリック)
    Private Sub txtTanto_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
     txtTanto.DoubleClick _
     , lblTantoCD.Click

        ' Also reached by clicking the caption. A pick moves focus to the slip date; a cancel
        ' re-reads the name for the typed code.
        Dim lngCD As Long
        Dim intMaster As Integer = 14
        If txtTanto.Enabled = False Then Exit Sub
        '担当者コードTxt検索
        lngCD = fnc検索ByMasterGet(intMaster, lblTantoNM)
        If -1 < lngCD Then
            txtTanto.Text = lngCD.ToString
            txtSDate.Focus()
        Else
            Me.lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, fncCheck_CInt(txtTanto.Text))
            Me.txtTanto.Focus()
        End If
        lblTantoNM.Refresh()
    End Sub

#End Region

#Region "  コンボボックスのコントロールの幅設定(cboTenpo_DropDown,cboTenpo_DropDownClosed)"

    Private Sub cboTenpo_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
 cboTenpo.DropDown
        ' Widened by the name label while the list is open. The close handler sets it back to end
        ' where the label starts (Mono raises the close twice on a pick).
        cboTenpo.Width += lblTenpoNM.Width
    End Sub

    Private Sub cboTenpo_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
     cboTenpo.DropDownClosed
        cboTenpo.Width = lblTenpoNM.Left - cboTenpo.Left
        txt顧客.Focus()
    End Sub

    Private Sub cboTenpo_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
     cboTenpo.SelectionChangeCommitted

        ' SelectedIndex is used directly as a row index into gdtbTENPO, so the combo items must be
        ' in the same order as the table rows.
        txtTenpo.Text = gdtbTENPO.Rows(cboTenpo.SelectedIndex)("CD").ToString
        lblTenpoNM.Text = gdtbTENPO.Rows(cboTenpo.SelectedIndex)("NM").ToString
        txt顧客.Focus()
    End Sub

    Private Sub cboTanto_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
     cboTanto.DropDown
        ' Same widening as the store combo; the close handler sets the width back from the label
        ' position.
        cboTanto.Width += lblTantoNM.Width
    End Sub

    Private Sub cboTanto_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
     cboTanto.DropDownClosed
        cboTanto.Width = lblTantoNM.Left - cboTanto.Left
        txtSDate.Focus()
    End Sub

    Private Sub cboTanto_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
     cboTanto.SelectionChangeCommitted

        ' Relies on the same item order as the store combo, here for gdtbTANTO.
        txtTanto.Text = gdtbTANTO.Rows(cboTanto.SelectedIndex)("CD").ToString
        lblTantoNM.Text = gdtbTANTO.Rows(cboTanto.SelectedIndex)("NM").ToString
        txtSDate.Focus()
    End Sub

#End Region

#Region "  伝票日付のイベント(txtDate_DoubleClick,txtDate_KeyDown)"
    ''' <summary>
    ''' The calendar fills txtSDate. When mFrmMCalender.mblnOutFlag shows a date was taken, focus
    ''' jumps to the slip number.
    ''' </summary>
    Private Sub txtDate_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
  txtSDate.DoubleClick
        'カレンダーの表示
        subShowCalendar(Me.txtSDate)
        If mFrmMCalender.mblnOutFlag Then
            Me.txtDenp.Focus()
        End If
    End Sub

    Private Sub lblSDate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
    lblSDate.Click
        'カレンダーの表示
        subShowCalendar(Me.txtSDate)
        If mFrmMCalender.mblnOutFlag Then
            Me.txtDenp.Focus()
        End If
    End Sub

    Private Sub txtDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _
 txtSDate.KeyDown
        If e.KeyCode = Keys.Home Then

            'カレンダーの表示
            subShowCalendar(sender)
            If mFrmMCalender.mblnOutFlag Then
                Me.txtDenp.Focus()
            End If
        End If
    End Sub

#End Region

#Region "  伝票番号のイベント(txtDenp_KeyDown)"
    ''' <summary>
    ''' Only Enter is handled. In new mode it prepares the slip and opens the grid; in change or
    ''' delete mode it reads the slip given by the header.
    ''' </summary>
    Private Sub txtDenp_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDenp.KeyDown
        Dim intRet As Integer
        Dim strチェック As String = ""
        If e.KeyCode <> Keys.Return Then Exit Sub
        Select Case genmMode
            Case 処理Mode.新規
                ' An empty slip number in new mode takes the next value from pfcGetUriitzSEQ_999.
                ' A number typed by hand is kept and then checked for duplicates.
                If txtDenp.Text = "" Then
                    gobjCommDB.pfcGetUriitzSEQ_999()
                    txtDenp.Text = gobjCommDB.mintUritzSEQ_999.ToString
                    txtDenp.Refresh()
                End If
                If Not fncCheck_HeddaKeyValue() Then Exit Sub
                If 0 < fncGetDenpCount() Then
                    strチェック = "既にこの伝票はあります。 処理を中止します。"
                    MessageBox.Show(strチェック, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
                ' Locking the key panel fixes the header for the rest of the slip; sub画面初期化(False)
                ' unlocks it again.
                pnlKey.Enabled = False
                Call sub前残高取得()
                lbl繰越.Text = Format(mintZan_S, "##,###,###,##0")
                ' Adds the trailing "*" row that new input goes into, unless rows are already
                ' present.
                If mrsMEISAI.MaxMRows = 0 Then
                    mrsMEISAI.MaxMRows = 1
                    mrsMEISAI.RowHeaders(0, 0, 0).Caption = "*"
                End If
                Call sub処理区分Fkey設定(genmMode)
                Me.mrsMEISAI.Focus()
                ' Puts the cursor on the first column of the last row, which is the "*" input row.
                Me.mrsMEISAI.KeyAction(GrapeCity.Win.ElTabelle.MKeyAction.LastRow)
                Me.mrsMEISAI.KeyAction(GrapeCity.Win.ElTabelle.MKeyAction.FirstCol)
            ' Change or delete: 0 rows means no slip was found. A negative result (read failure)
            ' shows nothing.
            Case 処理Mode.変更, 処理Mode.削除
                If Not fncCheck_HeddaKeyValue() Then Exit Sub
                intRet = fncGet_1伝票()
                If intRet = 0 Then
                    strチェック = "この伝票はありません"
                    MessageBox.Show(strチェック, "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ElseIf 0 < intRet Then
                    sub表示_1伝票()
                End If
        End Select
    End Sub
#End Region

#Region "  マルチシートのセル移動の通知(mrsMEISAI_CellNotify)"

    ''' <summary>
    ''' A button click in chkDelete toggles the row between 0 and 1. The same value goes to
    ''' DecDATA12 of the row's array element, and subTotal_Mrs then leaves flagged rows out of the
    ''' total.
    ''' </summary>
    Private Sub mrsMEISAI_CellNotify(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.MCellNotifyEventArgs) Handles _
    mrsMEISAI.CellNotify
        Dim intRow As Integer = mrsMEISAI.ActiveMRowIndex
        Select Case e.Name
            Case GrapeCity.Win.ElTabelle.CellNotifyEvents.ButtonClick     'ボタンの一クリック
                If CInt(mrsMEISAI.Item(intRow, "chkDelete").Value) = 0 Then
                    mrsMEISAI.Item(intRow, "chkDelete").Value = 1
                    gudtMeisai(intRow + 1).DecDATA12 = 1
                Else
                    mrsMEISAI.Item(intRow, "chkDelete").Value = 0
                    gudtMeisai(intRow + 1).DecDATA12 = 0
                End If
                subTotal_Mrs()
        End Select
    End Sub
#End Region

#Region "  マルチシートのセル移動前のイベント(mrsMEISAI_EnterEdit)"
    ''' <summary>
    ''' Sets the panel guide text for the column being edited. The check-column text depends on the
    ''' mode.
    ''' </summary>
    Private Sub mrsMEISAI_EnterEdit(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.MEnterEditEventArgs) Handles mrsMEISAI.EnterEdit
        Dim strセル位置キー As String = mrsMEISAI.ActiveCellKey
        Select Case strセル位置キー
            Case "KAMOKU"
                CntFP.mcntFPstrMsg = "科目コードを入力してください"
            Case "NKIN"
                CntFP.mcntFPstrMsg = "入金金額を入力してください"
            Case "BIKO"
                CntFP.mcntFPstrMsg = "備考を入力してください"
            Case "chkDelete"
                If genmMode = 処理Mode.新規 Then
                    CntFP.mcntFPstrMsg = "この行を取り消す（登録しない）場合、チェックして下さい"
                Else
                    CntFP.mcntFPstrMsg = "この行を削除する場合、チェックして下さい"
                End If
        End Select
        CntFP.cntsubFP_Disp(5)

    End Sub
#End Region

#Region "  マルチシートのキーイベント(mrsMEISAI_KeyDown)"
    Private Sub mrsMEISAI_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _
  mrsMEISAI.KeyDown
    End Sub

#End Region

#Region "  マルチシートのクリックイベント(mrsMEISAI_Click)"
    Private Sub mrsMEISAI_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
 mrsMEISAI.Click

    End Sub

#End Region

#Region "  マルチシートのセル移動のイベント(mrsMEISAI_LeaveCell)"
    ''' <summary>
    ''' Runs the cell check when the cursor leaves a cell. Setting e.Cancel keeps the cursor in a
    ''' cell that fails.
    ''' </summary>
    Private Sub mrsMEISAI_LeaveCell(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.MLeaveCellEventArgs) Handles _
 mrsMEISAI.LeaveCell
        Dim blnEnterKey As Boolean = False

        ' An Enter move is flagged so that an unregistered account code in the last row can still
        ' be left.
        If e.MoveStatus = GrapeCity.Win.ElTabelle.MoveStatus.EnterKeyMove Then
            blnEnterKey = True
        End If

        If fncCheckSet_MrsValue(sender, blnEnterKey) Then
        Else
            e.Cancel = True
        End If
    End Sub


    ''' <summary>
    ''' Repeats the cell check when focus leaves the grid, without the Enter allowance. On failure
    ''' focus returns to the grid.
    ''' </summary>
    Private Sub mrsMEISAI_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles mrsMEISAI.Validated
        Dim blnEnterKey As Boolean = False
        If 0 <= mrsMEISAI.ActiveMRowIndex Then      '再ON時の行０誤設定防止
            If fncCheckSet_MrsValue(sender, blnEnterKey) Then
            Else
                mrsMEISAI.Focus()
            End If
        End If
    End Sub
#End Region

#Region "  マルチシートのセルデータチェック(fncCheckSet_MrsValue)"
    ''' <summary>
    ''' Validates the active cell and copies its value into gudtMeisai(row + 1), then recalculates
    ''' the totals. It returns False only for an unregistered account code outside the
    ''' Enter-on-last-row case.
    ''' </summary>
    Private Function fncCheckSet_MrsValue(ByVal sender As Object, ByVal blnEnterKey As Boolean) As Boolean                 'ＡＳＰ専用
        Dim intRow As Integer = mrsMEISAI.ActiveMRowIndex
        Dim str科目NM As String
        Dim int科目CD As Integer
        Dim strChk As String = ""
        '------------------------------------------
        '配列の拡張
        If gudtMeisai.Length <= mrsMEISAI.MaxMRows Then
            ReDim Preserve gudtMeisai(mrsMEISAI.MaxMRows + 5)
        End If

        Select Case mrsMEISAI.ActiveCellKey
            Case "KAMOKU"
                int科目CD = CInt(mrsMEISAI.ActiveCell.Text)
                str科目NM = fncGetNM_MyTable(gdtbKAMOKU, int科目CD)
                ' A "0" typed in the trailing row, below at least one real row, is accepted
                ' without storing anything, so no new row is added.
                If mrsMEISAI.ActiveCell.Text = "0" AndAlso intRow + 1 = mrsMEISAI.MaxMRows AndAlso 0 < intRow Then
                    Return True
                End If
                ' An unchanged code needs no further work. Because a fresh element's code is 0, a
                ' "0" on the first row also returns here.
                If gudtMeisai(intRow + 1).intDKUBN = CInt(mrsMEISAI.ActiveCell.Text) Then
                    Return True
                End If

                ' An unregistered code shows "未登録" in the name column. It can be left only from
                ' the last row with Enter; everywhere else it keeps the cursor in the cell.
                If "未登録" = str科目NM Then
                    Me.mrsMEISAI.Item(intRow, "KAMOKU_NM").Value = str科目NM
                    If intRow + 1 = mrsMEISAI.MaxMRows Then
                        If blnEnterKey Then
                            Return True
                        End If
                    End If
                    Return False
                End If
                ' Stores the code, shows its name and stamps the row with staff and time.
                gudtMeisai(intRow + 1).intDKUBN = int科目CD
                Me.mrsMEISAI.Item(intRow, "KAMOKU_NM").Value = str科目NM
                subSet_MeisaiArray(intRow)
                ' When the trailing row has just been filled, it gets its row number, and a new
                ' "*" row is appended for the next entry.
                If intRow + 1 = mrsMEISAI.MaxMRows Then
                    mrsMEISAI.RowHeaders(intRow, 0, 0).Caption = (intRow + 1).ToString
                    mrsMEISAI.MaxMRows += 1
                    mrsMEISAI.RowHeaders(mrsMEISAI.MaxMRows - 1, 0, 0).Caption = "*"
                End If


            ' CDec converts the typed amount into DecDATA1, which subTotal_Mrs adds up.
            Case "NKIN"
                gudtMeisai(intRow + 1).DecDATA1 = CDec(mrsMEISAI.ActiveCell.Text)

            Case "BIKO"
                gudtMeisai(intRow + 1).strMEMO1 = mrsMEISAI.ActiveCell.Text
        End Select
        subTotal_Mrs()
        Return True
    End Function
#End Region
    ''' <summary>
    ''' Stamps the array element for grid row intMRow with the header staff code, intKYKSO 0, the
    ''' current time as an HHmmss integer (14:05:09 becomes 140509) and a single-space memo2.
    ''' </summary>
    Private Sub subSet_MeisaiArray(ByVal intMRow As Integer)
        Dim intI As Integer
        intI = intMRow + 1

        gudtMeisai(intI).lngTANTO = fncCheck_CLng(txtTanto.Text)
        gudtMeisai(intI).intKYKSO = 0
        gudtMeisai(intI).intUTIME = CInt(Format(Now, "HHmmss"))
        gudtMeisai(intI).strMEMO2 = " "

    End Sub

    ''' <summary>
    ''' Loads elements 1 to intReadMax into grid rows 0 to intReadMax - 1. MaxMRows is one larger to
    ''' leave the trailing "*" row.
    ''' </summary>
    Private Sub sub表示MrsGrid(ByVal intReadMax As Integer)
        Dim intRow As Integer
        Dim strKamoku As String
        Dim intI As Integer = 0

        mrsMEISAI.MaxMRows = intReadMax + 1
        For intRow = 1 To intReadMax
            intI = intRow - 1
            mrsMEISAI.Item(intI, "KAMOKU").Value = gudtMeisai(intRow).intDKUBN
            strKamoku = fncGetNM_MyTable(gdtbKAMOKU, gudtMeisai(intRow).intDKUBN)
            mrsMEISAI.Item(intI, "KAMOKU_NM").Value = strKamoku
            mrsMEISAI.Item(intI, "NKIN").Value = gudtMeisai(intRow).DecDATA1
            mrsMEISAI.Item(intI, "BIKO").Value = gudtMeisai(intRow).strMEMO1
        Next
        ' Only the trailing row's header caption is set here.
        mrsMEISAI.RowHeaders(mrsMEISAI.MaxMRows - 1, 0, 0).Caption = "*"
    End Sub

#Region "  明細の合計計算(subTotal_Mrs)"
    ''' <summary>
    ''' Adds DecDATA1 for grid rows 0 to MaxMRows - 2, skipping the trailing row and rows whose
    ''' DecDATA12 is not 0. lbl残高 shows the carried balance minus that total. Example: balance
    ''' 10,000 with rows of 3,000 and 2,000, the second flagged, gives a total of 3,000 and a
    ''' balance of 7,000.
    ''' </summary>
    Private Sub subTotal_Mrs()
        Dim intI As Integer
        Dim decT1 As Decimal
        Dim intRow As Integer
        decT1 = 0
        For intI = 0 To mrsMEISAI.MaxMRows - 2
            intRow = intI + 1
            '削除行チェック
            If gudtMeisai(intRow).DecDATA12 = 0 Then
                decT1 = decT1 + gudtMeisai(intRow).DecDATA1                      '入金合計
            End If
        Next
        With Me
            .lblTUkei.Text = Format(decT1, "##,###,###,##0")
            .lbl残高.Text = Format(mintZan_S - decT1, "##,###,###,##0")
        End With

    End Sub
#End Region

#Region "  読込データの画面表示(fncGet_1伝票)"
    ''' <summary>
    ''' Returns mintT_Raed_Max from gobjURTZ after a successful read, or -1 when fnc入金伝票_DATA_Get
    ''' fails.
    ''' </summary>
    Private Function fncGet_1伝票() As Integer

        Dim intReadMax As Integer '---Result件数
        intReadMax = -1
        gobjURTZ.mintKaisya = gintIni会社

        With gobjURTZ.mudtKey         '主キー
            .intKAISYA = gintIni会社
            .intS_DATE = fncCheck_CInt(txtSDate.Text)
            .intTENPO = fncCheck_CInt(txtTenpo.Text)
            ' Unlike fnc実行処理, this key also sets intREGNO from gintCheckRegi, as fncGetDenpCount
            ' does.
            .intREGNO = gintCheckRegi
            .intKUBN = 30
            ' lblKmfCD is either filled by the customer lookup or, after F11, set from the search
            ' dialog's customer code.
            .lngKYAKU = fncCheck_CLng(lblKmfCD.Text)
            .intDDATE = fncCheck_CInt(txtSDate.Text)
            .intDENP = fncCheck_CInt(txtDenp.Text)
        End With

        If gobjURTZ.fnc入金伝票_DATA_Get() Then         '検索
            intReadMax = gobjURTZ.mintT_Raed_Max
        End If

        Return intReadMax

    End Function
#End Region

#Region "  画面へデータ表示(sub表示_1伝票)"
    ''' <summary>
    ''' Copies the rows just read into a fresh gudtMeisai and locks the header except the staff
    ''' field. It then fetches the carried balance, fills the grid and totals, and sets the
    ''' open-slip function keys.
    ''' </summary>
    Private Sub sub表示_1伝票()
        Dim blnFlag As Boolean
        gintReadMax = gobjURTZ.mintT_Raed_Max
        ' Size readMax + 5, so the array has room for the read rows at 1..readMax plus spares;
        ' CopyTo needs mudtT to fit within those readMax + 6 elements.
        ReDim gudtMeisai(gintReadMax + 5)
        gobjURTZ.mudtT.CopyTo(gudtMeisai, 0)

        txtTenpo.Enabled = False
        cboTenpo.Enabled = False
        Me.txt顧客.Enabled = False
        txtSDate.Enabled = False
        txtDenp.Enabled = False
        Call sub前残高取得()
        With Me
            .lbl繰越.Text = Format(mintZan_S, "##,###,###,##0")
            ' The staff field takes the staff code of the first detail row, and the customer code
            ' comes from the key that was read.
            .txtTanto.Text = gudtMeisai(1).lngTANTO.ToString
            .txt顧客.Text = gobjURTZ.mudtKey.lngCCD.ToString
            If 0 < gobjURTZ.mudtKey.lngCCD Then
                gobjKmf.mintKaisya = gintIni会社
                blnFlag = gobjKmf.fncGetByCCD(gobjURTZ.mudtKey.lngCCD)
                If blnFlag Then
                    lbl顧客NM.Text = gobjKmf.mudtKMF(0).mstrNM
                    lblKmfCD.Text = gobjKmf.mudtKMF(0).mlngCD.ToString
                End If
            End If
        End With


        '＊＊＊＊＊ 現メンテ行を表示    　ＳＴＡＲＴ********************************************************
        Call sub表示MrsGrid(gintReadMax)
        ' The total is recomputed from the loaded rows, so rows flagged in DecDATA12 are left out
        ' from the start.
        Call subTotal_Mrs()

        '----- 処理区分に応じた処理 -----
        Call sub処理区分Fkey設定(genmMode)
        '処理区分によるフォーカス位置設定
        If genmMode = 処理Mode.変更 Then
            ' Change mode puts the cursor on the trailing row for new input. Delete mode moves
            ' focus to the Execute key with a prompt instead.
            Me.mrsMEISAI.Focus()
            Me.mrsMEISAI.KeyAction(GrapeCity.Win.ElTabelle.MKeyAction.LastRow)
            Me.mrsMEISAI.KeyAction(GrapeCity.Win.ElTabelle.MKeyAction.FirstCol)
        ElseIf genmMode = 処理Mode.削除 Then
            CntFP.mcntFPstrMsg = " F12実行で、この伝票を削除します。"
            CntFP.cntsubFP_Disp(5)
            CntFP.cntsubFP_Focus(F実行)
        End If
    End Sub
#End Region

#Region "  検索(FrmDENP_GET)の呼び込みと画面変数へ検索結果をセット(fnc検索_FrmDENP_GET)"
    ''' <summary>
    ''' Opens the slip search dialog, filtered by the typed store and customer. Returns True when a
    ''' slip was picked and its date, store, customer code and slip number were copied into the
    ''' header.
    ''' </summary>
    Private Function fnc検索_FrmDENP_GET() As Boolean
        Dim blnFlag As Boolean = False
        With mobjDENP_Get
            .mcnnMate = gobjCommDB.mcnnMate
            ' Mode 1 and the value 40 in gintInDenpNo are passed as given. The other filters are
            ' left at 0.
            .gintInMode = 1                 '引当伝票選択
            .gintInDenpNo = 40
            .gintInIKaisya = gintIni会社
            .gintIn区分 = 0
            .gintIn処理日付 = 0
            .gintIn伝票日付 = 0
            .gintIn店舗 = fncCheck_CInt(Me.txtTenpo.Text)  'ＡＳＰ
            .glngIn担当者 = 0
            .gintIn伝票番号 = 0
            .glngIn顧客 = fncCheck_CLng(Me.txt顧客.Text)
        End With
        mobjDENP_Get.ShowDialog()
        If mobjDENP_Get.gblnOutFlag Then
            With mobjDENP_Get
                ' The picked date number is shown with the mask "0000/00/00", so an eight-digit
                ' value dddddddd appears as dddd/dd/dd.
                txtSDate.Text = Format(.gintOut処理日付, "0000/00/00")
                txtTenpo.Text = .gintOut店舗.ToString
                ' The customer code goes into lblKmfCD, which fncGet_1伝票 reads; txt顧客 keeps what
                ' was typed.
                lblKmfCD.Text = .glngOut顧客.ToString
                txtDenp.Text = .gintOut伝票番号.ToString
            End With
            blnFlag = True
        End If
        Return blnFlag
    End Function
#End Region

#Region "  検索(FrmMASTER_GET)の呼び込み(fnc検索ByMasterGet)"
    ''' <summary>
    ''' Shows the shared master search dialog and returns the picked code, or -1 on cancel. A
    ''' negative intMaster selects the same master as its absolute value but changes what happens
    ''' after the pick.
    ''' </summary>
    Private Function fnc検索ByMasterGet(ByVal intMaster As Integer, Optional ByVal lblNM As System.Windows.Forms.Control = Nothing) As Long 'ＡＳＰ専用
        Dim lngReturnCD As Long = -1
        With gFrmMs_Get
            .mblnInCond1_Flag = False
            .mstrInCond1_Name = ""
            .mlngInCond1_From = 0
            .mlngInCond1_To = 0
            .mblnInCond2_Flag = False
            .mstrInCond2_Name = ""
            .mlngInCond2_From = 0
            .mlngInCond2_To = 0

            ' The shared dialog keeps its settings between calls, so both range conditions are
            ' reset before the master is chosen.
            If intMaster < 0 Then       '引当されている時
                .mintInMaster = intMaster * -1
            Else
                .mintInMaster = intMaster
            End If
            .mintInKaisya = gintIni会社
            mblnChk_Cancel = True
            ' Masters 3, 5 and 8 get one range condition, for example 0 to 999 for 3, and the
            ' dialog is made 500 high to show it.
            Select Case .mintInMaster
                Case 3
                    .mblnInCond1_Flag = True
                    .mstrInCond1_Name = "店舗:"
                    .mlngInCond1_From = 0
                    .mlngInCond1_To = 999
                Case 5
                    .mblnInCond1_Flag = True
                    .mstrInCond1_Name = "部門:"
                    .mlngInCond1_From = 0
                    .mlngInCond1_To = 9999
                Case 8
                    .mblnInCond1_Flag = True
                    .mstrInCond1_Name = "仕入先:"
                    .mlngInCond1_From = 1
                    .mlngInCond1_To = 999999
            End Select
            If .mblnInCond1_Flag Then
                .Height = 500
                If .mblnInCond2_Flag Then
                    .Height = 525
                End If
            End If
        End With

        ' mblnChk_Cancel stays raised while the dialog is open, so validation of the field being
        ' left does not run.
        gFrmMs_Get.ShowDialog()

        With gFrmMs_Get
            If .mblnOutFlag Then
                ' -14 puts the picked staff code into the header and re-checks it with its
                ' password. Other masters move focus forward, with mblnChk_Cancel raised so the
                ' field being left skips its lookup.
                Select Case intMaster
                    Case -14                                    '担当者
                        CntHP.mcntHP_NAME(8) = .mlngOutCD.ToString
                        mblnChk_Cancel = False
                        Call subTANTO_Get(True)
                    Case Else
                        mblnChk_Cancel = True
                        Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                End Select
                ' The name label gets the picked name without trailing blanks, even when the
                ' caller later overwrites the field.
                lngReturnCD = .mlngOutCD
                If lblNM IsNot Nothing Then
                    lblNM.Text = .mstrOutNM.TrimEnd
                End If
            End If
        End With

        mblnChk_Cancel = False
        Return lngReturnCD
    End Function
#End Region

#Region "  重複伝票番号のカウント(fncGetDenpCount)"
    ''' <summary>
    ''' Returns what FncURTZ_Check(False) reports for the current header key; a value above zero
    ''' means the slip already exists. The delivery date is set equal to the slip date.
    ''' </summary>
    Private Function fncGetDenpCount() As Integer

        gobjURTZ.mintKaisya = gintIni会社

        With gobjURTZ.mudtKey
            .intKAISYA = gintIni会社
            .intS_DATE = fncCheck_CInt(txtSDate.Text)
            .intTENPO = fncCheck_CInt(txtTenpo.Text)
            .intREGNO = gintCheckRegi
            .intKUBN = 30
            .lngKYAKU = fncCheck_CLng(lblKmfCD.Text)
            .intDDATE = .intS_DATE
            .intDENP = fncCheck_CInt(txtDenp.Text)

        End With
        Return gobjURTZ.FncURTZ_Check(False)
    End Function
#End Region

#Region "  前残高取得(Frm買掛売掛明細から呼込まれる)(sub前残高取得)"
    ''' <summary>
    ''' Runs gFrm買掛売掛明細 minimized as a query for the carried-forward balance of this store, date and
    ''' customer, then sums the result through sub前残取得処理_1.
    ''' </summary>
    Private Sub sub前残高取得()
        Dim datDate As Date      '検索する伝票日付
        ' Assigning the text to a Date requires txtSDate to hold a valid date.
        datDate = txtSDate.Text
        CntFP.mcntFPstrMsg = "繰越残高の取得中・・・"
        CntFP.cntsubFP_Disp(5)

        With gFrm買掛売掛明細
            ' subPara_new comes right after this, so the parameters set below start from a cleared
            ' state.
            .WindowState = FormWindowState.Minimized
            .subPara_new()
            .gintDataTableNo = 1
            .gintBaraType = 0 '0 普通データ 1バラデータ  7自動 8自動相殺 9自動相殺リアル
            .gblnFrmDisp = True
            ' Oracle index hint strings for hint slots 5 and 4, passed through unchanged.
            .gParaヒント(5).strHinto = " /* +INDEX(urtzt_idx_1) */ "
            .gParaヒント(4).strHinto = " /*+ INDEX(urtzm urtzm_idx_1) */ "

            ' Parameter slots 2, 1 and 4 get single-value ranges (from equals to) taken from the
            ' store, date and customer fields.
            .gPara基本(2).blnWhereFlag = True
            .gPara基本(2).lngFrom = fncCheck_CInt(txtTenpo.Text)
            .gPara基本(2).lngTo = .gPara基本(2).lngFrom

            .gPara基本(1).blnWhereFlag = True
            .gPara基本(1).lngFrom = fncCheck_CInt(txtSDate.Text)
            .gPara基本(1).lngTo = .gPara基本(1).lngFrom

            .gPara基本(4).blnWhereFlag = True
            .gPara基本(4).lngFrom = fncCheck_CLng(txt顧客.Text)
            .gPara基本(4).lngTo = .gPara基本(4).lngFrom
            .gPara基本(4).intGroup = 0
            ' Requests result items 11, 12 and 41 and detail 1. Total flag 1 is set on items 11
            ' and 12.
            .gPara取得(11).blnGetFlag = True
            .gPara取得(11).intTotal41 = 1
            .gPara取得(12).blnGetFlag = True
            .gPara取得(12).intTotal41 = 1
            .gPara取得(41).blnGetFlag = True
            .gPara明細(1).blnGetFlag = True
            ' ShowDialog runs the query and returns before the sum is taken, so gudtOutTable_1 is
            ' already filled when sub前残取得処理_1 reads it.
            .ShowDialog()
            Call sub前残取得処理_1()

        End With
    End Sub
#End Region

#Region "  前残高クエリーを１つしかやっていない任意の時(sub前残取得処理_1)"
    ''' <summary>
    ''' Rebuilds mintZan_S as the sum of the TOT1_KURI column over every row of gudtOutTable_1; with
    ''' no rows it stays 0. Rows of 1,200 and -200 give 1,000.
    ''' </summary>
    Private Sub sub前残取得処理_1()
        Dim intMAX As Integer
        Dim intI As Integer
        Dim datwork As DataRow        '明細読込データテーブルの１データ行　
        intMAX = gFrm買掛売掛明細.gudtOutTable_1.Rows.Count
        mintZan_S = 0
        If Not intMAX = 0 Then
            For intI = 0 To intMAX - 1
                datwork = gFrm買掛売掛明細.gudtOutTable_1.Rows(intI)
                ' Each value goes through CInt before it is added, so fractions are rounded per
                ' row.
                mintZan_S += CInt(datwork("TOT1_KURI"))
            Next
        End If
    End Sub
#End Region

End Class
