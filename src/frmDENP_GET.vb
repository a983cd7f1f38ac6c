Namespace Global.frmDENP_GET
    ''' <summary>
    ''' The slip search: the payment slips (gintInDenpNo 40) of company gintInIKaisya, narrowed to
    ''' the store gintIn店舗 and the customer code glngIn顧客 when they are not 0.
    ''' </summary>
    Public Class frmDENP_GET
        Inherits frm一覧
        ''' <summary>
        ''' Must be set, with the connection open, before ShowDialog.
        ''' </summary>
        Public mcnnMate As NpgsqlConnection
        Public gintInMode As Integer
        Public gintInDenpNo As Integer
        Public gintInIKaisya As Integer
        Public gintIn区分 As Integer
        Public gintIn処理日付 As Integer
        Public gintIn伝票日付 As Integer
        Public gintIn店舗 As Integer
        Public glngIn担当者 As Long
        Public gintIn伝票番号 As Integer
        Public glngIn顧客 As Long
        Public gblnOutFlag As Boolean
        Public gintOut処理日付 As Integer
        Public gintOut店舗 As Integer
        Public glngOut顧客 As Long
        Public gintOut伝票番号 As Integer

        Public Sub New()
            MyBase.New("伝票検索")
        End Sub

        Public Shadows Function ShowDialog() As DialogResult
            ' Reset so that a search closed without a choice reports no selection.
            gblnOutFlag = False
            ' The LEFT JOIN keeps a slip with no lines, and COALESCE gives it a total of 0; KMF is
            ' joined on its internal CD against KYAKU. A store or customer of 0 turns that filter
            ' off. Any gintInDenpNo other than 40 passes -1, which matches only slips of kind -1.
            Dim dtb As DataTable = fncSelect(mcnnMate,
                "SELECT h.S_DATE AS 日付, h.TENPO AS 店舗, h.DENP AS 伝票番号, h.CCD AS 得意先, k.NM AS 得意先名," &
                " COALESCE(SUM(m.DATA1), 0) AS 入金合計, h.KYAKU" &
                " FROM URTZT h LEFT JOIN URTZM m USING (KAISYA, S_DATE, TENPO, REGNO, KUBN, DENP)" &
                " LEFT JOIN KMF k ON k.KAISYA = h.KAISYA AND k.CD = h.KYAKU" &
                " WHERE h.KAISYA = @p0 AND h.KUBN = @p1 AND (@p2 = 0 OR h.TENPO = @p2) AND (@p3 = 0 OR h.CCD = @p3)" &
                " GROUP BY h.S_DATE, h.TENPO, h.DENP, h.CCD, k.NM, h.KYAKU ORDER BY h.S_DATE DESC, h.TENPO, h.DENP",
                gintInIKaisya, If(gintInDenpNo = 40, 30, -1), gintIn店舗, glngIn顧客)
            ' KYAKU is kept in the table so that subOut can read it.
            dtb.Columns("KYAKU").ColumnMapping = MappingType.Hidden
            mdgv.DataSource = dtb
            ActiveControl = mdgv
            Return MyBase.ShowDialog()
        End Function

        Protected Overrides Sub subOut(ByVal drv As DataRowView)
            gblnOutFlag = True
            gintOut処理日付 = CInt(drv("日付"))
            gintOut店舗 = CInt(drv("店舗"))
            ' This is the internal customer number KYAKU, not the code shown as 得意先.
            glngOut顧客 = CLng(drv("KYAKU"))
            gintOut伝票番号 = CInt(drv("伝票番号"))
        End Sub
    End Class
End Namespace
