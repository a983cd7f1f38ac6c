Namespace Global.frmMASTER_GET
    ''' <summary>
    ''' The master search: code and name of master mintInMaster (3 store, 14 clerk, 22 customer) of
    ''' company mintInKaisya, narrowed by the code ranges of the condition rows that are flagged.
    ''' </summary>
    Public Class frmMASTER_GET
        Inherits frm一覧
        ''' <summary>
        ''' Only 3, 14 and 22 choose a table for the query.
        ''' </summary>
        Public mintInMaster As Integer
        Public mintInKaisya As Integer
        Public mblnInCond1_Flag As Boolean
        Public mstrInCond1_Name As String
        Public mlngInCond1_From As Long
        Public mlngInCond1_To As Long
        Public mblnInCond2_Flag As Boolean
        Public mstrInCond2_Name As String
        Public mlngInCond2_From As Long
        Public mlngInCond2_To As Long
        Public mblnOutFlag As Boolean
        Public mlngOutCD As Long
        Public mstrOutNM As String
        Private ReadOnly mcnn As NpgsqlConnection
        Private ReadOnly mpnlCond As New Panel With {.Dock = DockStyle.Top}
        ''' <summary>
        ''' Indexes 1 and 2 are used; Nothing in mtxtFrom marks a condition row that is not shown.
        ''' </summary>
        Private ReadOnly mtxtFrom(2) As TextBox
        Private ReadOnly mtxtTo(2) As TextBox
        Private mdv As DataView

        Public Sub New(ByVal cnn As NpgsqlConnection)
            MyBase.New("マスター検索")
            mcnn = cnn
            Controls.Add(mpnlCond)
        End Sub

        Public Shadows Function ShowDialog() As DialogResult
            mblnOutFlag = False
            Dim strSQL As String = ""
            Select Case mintInMaster
                Case 3
                    strSQL = "SELECT CD, NM FROM TENPO"
                Case 14
                    strSQL = "SELECT CD, NM FROM TANTO"
                Case 22
                    ' CCD is renamed CD so that the ordering, the filter and subOut all work on
                    ' the customer code rather than the internal number.
                    strSQL = "SELECT CCD AS CD, NM FROM KMF"
            End Select
            ' The DefaultView lets RowFilter narrow the grid without querying again.
            mdv = fncSelect(mcnn, strSQL & " WHERE KAISYA = @p0 ORDER BY CD", mintInKaisya).DefaultView
            ' Resetting the panel keeps the rows from an earlier call from piling up.
            mpnlCond.Controls.Clear()
            mpnlCond.Height = 0
            subAddCond(1, mblnInCond1_Flag, mstrInCond1_Name, mlngInCond1_From, mlngInCond1_To)
            subAddCond(2, mblnInCond2_Flag, mstrInCond2_Name, mlngInCond2_From, mlngInCond2_To)
            subFilter()
            mdgv.DataSource = mdv
            ActiveControl = mdgv
            Return MyBase.ShowDialog()
        End Function

        ''' <summary>Shows condition row intI: its name and the code range, From and To.</summary>
        Private Sub subAddCond(ByVal intI As Integer, ByVal blnFlag As Boolean, ByVal strName As String, ByVal lngFrom As Long, ByVal lngTo As Long)
            ' Cleared first, so a condition that is not flagged this time is dropped from the
            ' filter.
            mtxtFrom(intI) = Nothing
            If Not blnFlag Then Exit Sub
            ' Each row goes under the last one: the first at y 4 (panel height 30), a second at y
            ' 34 (height 60).
            Dim intY As Integer = mpnlCond.Height + 4
            Dim lbl As New Label With {.Text = strName, .TextAlign = ContentAlignment.MiddleRight}
            Dim lblTo As New Label With {.Text = "～", .TextAlign = ContentAlignment.MiddleCenter}
            mtxtFrom(intI) = New TextBox With {.Text = lngFrom.ToString}
            mtxtTo(intI) = New TextBox With {.Text = lngTo.ToString}
            lbl.SetBounds(4, intY, 80, 22)
            mtxtFrom(intI).SetBounds(88, intY, 90, 22)
            lblTo.SetBounds(180, intY, 24, 22)
            mtxtTo(intI).SetBounds(206, intY, 90, 22)
            ' The filter is applied again on every keystroke in either box.
            AddHandler mtxtFrom(intI).TextChanged, Sub(sender, e) subFilter()
            AddHandler mtxtTo(intI).TextChanged, Sub(sender, e) subFilter()
            mpnlCond.Controls.AddRange({lbl, mtxtFrom(intI), lblTo, mtxtTo(intI)})
            mpnlCond.Height = intY + 26
        End Sub

        Private Sub subFilter()
            ' A true start lets every condition begin with AND.
            Dim strFilter As String = "1 = 1"
            For intI As Integer = 1 To 2
                If mtxtFrom(intI) IsNot Nothing Then
                    ' fncCheck_CLng turns empty or non-numeric text into 0, so only digits reach
                    ' the filter: From "100" and To "199" give "1 = 1 AND CD >= 100 AND CD <=
                    ' 199", and an empty To shows nothing above 0.
                    strFilter &= " AND CD >= " & fncCheck_CLng(mtxtFrom(intI).Text) & " AND CD <= " & fncCheck_CLng(mtxtTo(intI).Text)
                End If
            Next
            mdv.RowFilter = strFilter
        End Sub

        Protected Overrides Sub subOut(ByVal drv As DataRowView)
            mblnOutFlag = True
            ' For master 22 this is the customer code, because of the alias in the query.
            mlngOutCD = CLng(drv("CD"))
            mstrOutNM = drv("NM").ToString
        End Sub
    End Class
End Namespace
