''' <summary>
''' The program module: start-up, the settings copied from the common settings file, the objects
''' the form uses, and the master tables.
''' </summary>
Module modMT0901
    ''' <summary>
    ''' genmMode starts as 新規, the first member with value 0, until something else sets it.
    ''' </summary>
    Public Enum 処理Mode
        新規
        変更
        削除
        Free
    End Enum

    ''' <summary>The Tags of the five key fields: their gudt項目Data index.</summary>
    Public Enum KeyCtrl
        店舗 = 2
        得意先
        担当者
        伝票日付
        伝票番号
    End Enum

    ''' <summary>One item line of the screen settings (INI\MT0901_入金伝票入力.xml).</summary>
    Public Structure 項目
        Dim strName As String
        Dim intLevel As Integer
        Dim intInit As Integer
        Dim intIndex As Integer
        Dim intTabStop As Integer
        Dim intFocus As Integer
        Dim strNewSet As String
        Dim strMemo1 As String
        Dim strMemo2 As String
    End Structure

    Public gobjCommDB As clsCommDB.mclsCommDB
    Public gstrVER As String
    ''' <summary>
    ''' TrimEnd removes the separator that BaseDirectory ends with, so the stored folder path has no
    ''' trailing slash or backslash.
    ''' </summary>
    Public gstrAPL_PATH As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("\"c, "/"c)
    Public gstrPGMID As String = "MT0901"
    Public gstrName As String
    Public genmMode As 処理Mode
    ''' <summary>
    ''' The upper bound is 6, so the indexes run from 0 to 6. Indexes 2 to 6 are the fields named by
    ''' KeyCtrl and edited in frmMT0901_設定.
    ''' </summary>
    Public gudt項目Data(6) As 項目
    Public gudtMeisai() As clsURTZ.URTZ_T
    Public gintReadMax As Integer
    Public gintCheckRegi As Integer = 999

    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    Public gintIni処理店舗 As Integer
    Public gintParTenpoFlag As Integer
    Public gintIni端末 As Integer
    Public glngIni担当者 As Long
    Public gintIni担当Level As Integer
    Public gstrIniCSV_WRITE_PATHLast As String
    Public gintIni伝票変更Pass As Integer
    Public gintIni伝票削除Pass As Integer
    Public gblnIni実行chk As Boolean
    Public gintKYAKU_Lable_CD As Integer

    Public gcolB新規 As Color = Color.FromArgb(224, 224, 224)
    Public gcolF新規 As Color = Color.Blue
    Public gcolB変更 As Color = Color.FromArgb(255, 255, 192)
    Public gcolF変更 As Color = Color.DarkGreen
    Public gcolB削除 As Color = Color.FromArgb(255, 224, 224)
    Public gcolF削除 As Color = Color.Red
    Public gcolBフリー As Color = Color.FromArgb(224, 224, 255)
    Public gcolFフリー As Color = Color.Black
    Public gcolB印字 As Color = Color.LightGray
    Public gcolF印字 As Color = Color.Black
    Public gstr新規処理 As String = "新規登録"
    Public gstr変更処理 As String = "変更登録"
    Public gstr削除処理 As String = "削除処理"
    Public gstrMsg店舗未登録 As String = "店舗未登録"
    Public gstrMsg担当者未登録 As String = "担当者未登録"
    Public gblnFlgGuidMsg残す As Boolean

    ''' <summary>
    ''' Each master table has a Long CD column and a String NM column. It exists, empty, from module
    ''' start until subMF_Index_Get fills it.
    ''' </summary>
    Public gdtbTENPO As DataTable = fncNewMaster()
    Public gdtbTANTO As DataTable = fncNewMaster()
    Public gdtbKAMOKU As DataTable = fncNewMaster()

    Public gobjTanto As clsTANTO.mclsTANTO
    Public gobjKmf As clsKMF.mclsKMF
    Public gobjURTZ As clsURTZ.mclsURTZ
    Public gobj共通JAN As cls共通.mClsＪＡＮ管理
    Public gobjPassWord As FrmPassWard.frmPassW
    Public gFrmMs_Get As frmMASTER_GET.frmMASTER_GET
    Public mobjDENP_Get As frmDENP_GET.frmDENP_GET
    Public gFrm買掛売掛明細 As Frm買掛売掛明細.Frm買掛売掛明細
    Public mFrmMCalender As frmMCalender

    Public Sub Main()
        Application.EnableVisualStyles()
        ' Application.Run blocks until the main form closes.
        Application.Run(New frmMT0901)
    End Sub

    ''' <summary>Copies the common settings into the globals and creates the objects the form uses.</summary>
    Public Function fncStartMain() As Boolean
        ' gobjCommDB and its settings must be set before this call; if gobjCommDB is Nothing, the
        ' exception is thrown inside the Try and is reported like a bad setting.
        Try
            With gobjCommDB.Xml初期設定
                ' Each CInt or CLng throws on text that is not a number, and that lands in the
                ' Catch. Values assigned before the failing one stay set.
                gintIni会社 = CInt(.Xml会社)
                gstrName = .Xml会社名
                gintIni店舗 = CInt(.Xml店舗)
                gintIni処理店舗 = CInt(.Xml処理店舗)
                gintParTenpoFlag = CInt(.XmlParTenpoFlag)
                gintIni端末 = CInt(.Xml端末)
                glngIni担当者 = CLng(.Xml担当者)
                gintIni担当Level = CInt(.Xml担当Level)
                gstrIniCSV_WRITE_PATHLast = .XmlCSV_WRITE_PATHLast
                gintIni伝票変更Pass = CInt(.Xml伝票変更Pass)
                gintIni伝票削除Pass = CInt(.Xml伝票削除Pass)
                ' Any non-zero number counts as true: "2" gives True and "0" gives False.
                gblnIni実行chk = CInt(.Xml実行chk) <> 0
                gintKYAKU_Lable_CD = CInt(.XmlKYAKU_Lable_CD)
            End With
        Catch ex As Exception
            MessageBox.Show("共通設定の取得エラー" & vbCrLf & ex.Message, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End Try
        ' Every object below receives this same connection object. Their creation sits outside the
        ' Try, so an exception here is not caught and reaches the caller.
        Dim cnn As Npgsql.NpgsqlConnection = gobjCommDB.mcnnMate
        gobjTanto = New clsTANTO.mclsTANTO(cnn)
        gobjKmf = New clsKMF.mclsKMF(cnn)
        gobjURTZ = New clsURTZ.mclsURTZ(cnn)
        gobj共通JAN = New cls共通.mClsＪＡＮ管理
        gobjPassWord = New FrmPassWard.frmPassW
        gFrmMs_Get = New frmMASTER_GET.frmMASTER_GET(cnn)
        mobjDENP_Get = New frmDENP_GET.frmDENP_GET
        gFrm買掛売掛明細 = New Frm買掛売掛明細.Frm買掛売掛明細(cnn, gintIni会社)
        ' The calendar form is created once here and reused by every call to subShowCalendar,
        ' which therefore needs this function to have succeeded.
        mFrmMCalender = New frmMCalender
        Return True
    End Function

    ''' <summary>Opens the database connection: "" or the message to show before ending.</summary>
    Public Function fncInitDB() As String
        Try
            ' Only a Closed connection is opened, so a repeated call on an open connection returns
            ' "" without touching it.
            If gobjCommDB.mcnnMate.State = ConnectionState.Closed Then gobjCommDB.mcnnMate.Open()
        Catch ex As Exception
            Return "データベースに接続できません。プログラムを終了します" & vbCrLf & ex.Message
        End Try
        Return ""
    End Function

    Private Function fncNewMaster() As DataTable
        Dim dtb As New DataTable
        dtb.Columns.Add("CD", GetType(Long))
        dtb.Columns.Add("NM", GetType(String))
        Return dtb
    End Function

    ''' <summary>Fills a master table in code order, and the combo's items in the same order.</summary>
    Private Sub subMF_Index_Get(ByVal dtb As DataTable, ByVal strTable As String, ByVal cbo As ComboBox)
        ' Clear and then Merge replace the rows. With no primary key, Merge appends every fetched
        ' row. Only rows of company gintIni会社 are read, so fncStartMain must have run first.
        dtb.Clear()
        dtb.Merge(fncSelect(gobjCommDB.mcnnMate, "SELECT CD, NM FROM " & strTable & " WHERE KAISYA = @p0 ORDER BY CD", gintIni会社))
        ' When there is no combo, only the table is refreshed.
        If cbo Is Nothing Then Exit Sub
        cbo.Items.Clear()
        For Each drw As DataRow In dtb.Rows
            ' Combo item i matches table row i. For example, CD 3 with NM "Main" gives "3 Main".
            cbo.Items.Add(drw("CD").ToString & " " & drw("NM").ToString)
        Next
    End Sub

    Public Sub subMF_Index_Get_Tenpo(ByVal cbo As ComboBox)
        subMF_Index_Get(gdtbTENPO, "TENPO", cbo)
    End Sub

    Public Sub subMF_Index_Get_Tanto(ByVal cbo As ComboBox)
        subMF_Index_Get(gdtbTANTO, "TANTO", cbo)
    End Sub

    Public Sub subMF_Index_Get_Kamoku(ByVal cbo As ComboBox)
        subMF_Index_Get(gdtbKAMOKU, "KAMOKU", cbo)
    End Sub

    ''' <summary>Opens the calendar on the field's date (today when empty); a picked day is written back.</summary>
    Public Sub subShowCalendar(ByVal ctrl As Control)
        ' The flag is cleared before each showing because the form is reused; otherwise an Escape
        ' after an earlier pick would write the old date back.
        mFrmMCalender.mblnOutFlag = False
        ' Any text that IsDate rejects, including an empty field, starts the calendar on Today.
        mFrmMCalender.mdatDate = If(IsDate(ctrl.Text), CDate(ctrl.Text), Today)
        mFrmMCalender.ShowDialog()
        ' Only a pick writes back, and it always writes in the yyyy/MM/dd pattern, whatever form
        ' the field had before.
        If mFrmMCalender.mblnOutFlag Then ctrl.Text = Format(mFrmMCalender.mdatDate, "yyyy/MM/dd")
    End Sub
End Module
