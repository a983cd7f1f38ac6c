Namespace Global.clsKMF
    Public Structure KMF
        Dim mlngCD As Long
        Dim mstrNM As String
    End Structure

    ''' <summary>The customer master (KMF): CD is the internal number, CCD the customer code.</summary>
    Public Class mclsKMF
        Private ReadOnly mcnn As NpgsqlConnection
        Public mintKaisya As Integer
        Public mudtKMF(0) As KMF

        Public Sub New(ByVal cnn As NpgsqlConnection)
            mcnn = cnn
        End Sub

        ''' <summary>Reads the customer with code lngCCD into mudtKMF(0): False when there is none.</summary>
        Public Function fncGetByCCD(ByVal lngCCD As Long) As Boolean
            Dim dtb As DataTable = fncSelect(mcnn, "SELECT CD, NM FROM KMF WHERE KAISYA = @p0 AND CCD = @p1", mintKaisya, lngCCD)
            If dtb.Rows.Count = 0 Then Return False
            mudtKMF(0).mlngCD = CLng(dtb.Rows(0)("CD"))
            mudtKMF(0).mstrNM = dtb.Rows(0)("NM").ToString
            Return True
        End Function
    End Class
End Namespace
