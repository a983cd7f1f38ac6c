Namespace Global.clsTANTO
    ''' <summary>The clerk master (TANTO).</summary>
    Public Class mclsTANTO
        Private ReadOnly mcnn As NpgsqlConnection
        Public mintKAISYA As Integer
        Public mlngCD As Long
        Public mstrTANTO_Name As String
        Public mintPassWord As Integer
        Public mintLevel As Integer

        Public Sub New(ByVal cnn As NpgsqlConnection)
            mcnn = cnn
        End Sub

        ''' <summary>Reads clerk mlngCD of company mintKAISYA: False when it is not registered.</summary>
        Public Function fncTANTO_Check() As Boolean
            ' The two values are bound to @p0 and @p1 in order by fncSelect.
            Dim dtb As DataTable = fncSelect(mcnn, "SELECT NM, PASSWORD, LVL FROM TANTO WHERE KAISYA = @p0 AND CD = @p1", mintKAISYA, mlngCD)
            ' When no row is found, the name, password and level keep whatever an earlier call
            ' left in them.
            If dtb.Rows.Count = 0 Then Return False
            mstrTANTO_Name = dtb.Rows(0)("NM").ToString
            ' A NULL PASSWORD or LVL makes CInt throw, and the call then fails.
            mintPassWord = CInt(dtb.Rows(0)("PASSWORD"))
            mintLevel = CInt(dtb.Rows(0)("LVL"))
            Return True
        End Function
    End Class
End Namespace
