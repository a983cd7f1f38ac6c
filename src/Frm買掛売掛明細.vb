Namespace Global.Frm買掛売掛明細
    Public Structure ヒント
        Dim strHinto As String
    End Structure

    Public Structure 基本
        Dim blnWhereFlag As Boolean
        Dim lngFrom As Long
        Dim lngTo As Long
        Dim intGroup As Integer
    End Structure

    Public Structure 取得
        Dim blnGetFlag As Boolean
        Dim intTotal41 As Integer
    End Structure

    Public Structure 明細
        Dim blnGetFlag As Boolean
    End Structure

    ''' <summary>
    ''' The receivables ledger query. ShowDialog runs it and returns without showing a window:
    ''' gudtOutTable_1 then holds a row per customer code with TOT1_KURI, the balance carried into
    ''' the date of gPara基本(1) (sales, kind 10, less payments, kind 30, before that date, lines
    ''' ticked for deletion left out), for the store range gPara基本(2) and customer codes gPara基本(4).
    ''' </summary>
    Public Class Frm買掛売掛明細
        Inherits Form
        Public gintDataTableNo As Integer
        Public gintBaraType As Integer
        Public gblnFrmDisp As Boolean
        Public gParaヒント() As ヒント
        Public gPara基本() As 基本
        Public gPara取得() As 取得
        Public gPara明細() As 明細
        Public gudtOutTable_1 As DataTable
        Private ReadOnly mcnn As NpgsqlConnection
        Private ReadOnly mintKaisya As Integer

        Public Sub New(ByVal cnn As NpgsqlConnection, ByVal intKaisya As Integer)
            mcnn = cnn
            mintKaisya = intKaisya
            subPara_new()
        End Sub

        Public Sub subPara_new()
            ReDim gParaヒント(9)
            ReDim gPara基本(9)
            ReDim gPara取得(50)
            ReDim gPara明細(9)
        End Sub

        Public Shadows Function ShowDialog() As DialogResult
            Dim prm As New List(Of Object) From {mintKaisya}
            Dim strWhere As String = ""
            If gPara基本(1).blnWhereFlag Then
                prm.Add(gPara基本(1).lngFrom)
                strWhere &= " AND h.S_DATE < @p1"
            End If
            For Each intI As Integer In {2, 4}
                If gPara基本(intI).blnWhereFlag Then
                    prm.Add(gPara基本(intI).lngFrom)
                    prm.Add(gPara基本(intI).lngTo)
                    strWhere &= " AND h." & If(intI = 2, "TENPO", "CCD") & " BETWEEN @p" & (prm.Count - 2) & " AND @p" & (prm.Count - 1)
                End If
            Next
            gudtOutTable_1 = fncSelect(mcnn,
                "SELECT" & gParaヒント(5).strHinto & "h.CCD, SUM(CASE h.KUBN WHEN 30 THEN -m.DATA1 ELSE m.DATA1 END) AS TOT1_KURI" &
                " FROM URTZT h JOIN (SELECT" & gParaヒント(4).strHinto & "* FROM URTZM urtzm WHERE DATA12 = 0) m" &
                " USING (KAISYA, S_DATE, TENPO, REGNO, KUBN, DENP)" &
                " WHERE h.KAISYA = @p0 AND h.KUBN IN (10, 30)" & strWhere & " GROUP BY h.CCD", prm.ToArray)
            Return DialogResult.OK
        End Function
    End Class
End Namespace
