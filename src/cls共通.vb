Namespace Global.cls共通
    ''' <summary>
    ''' Customer labels: a 13-digit label is the two digits of the label code, a ten-digit customer
    ''' code and an EAN-13 check digit. A shorter number is a customer code as it is.
    ''' </summary>
    Public Class mClsＪＡＮ管理
        Public mlngInJAN As Long
        Public mintKYAKU_Label_CD As Integer
        Public mlngOutJAN As Long

        Public Function Fnc顧客ラベル処理() As Boolean
            Dim strJAN As String = mlngInJAN.ToString
            If strJAN.Length < 13 Then
                mlngOutJAN = mlngInJAN
                Return True
            End If
            If strJAN.Substring(0, 2) <> Format(mintKYAKU_Label_CD, "00") Then Return False
            Dim intSum As Integer = 0
            For intI As Integer = 0 To 11
                intSum += CInt(strJAN.Substring(intI, 1)) * If(intI Mod 2 = 0, 1, 3)
            Next
            If (10 - intSum Mod 10) Mod 10 <> CInt(strJAN.Substring(12, 1)) Then Return False
            mlngOutJAN = CLng(strJAN.Substring(2, 10))
            Return True
        End Function
    End Class
End Namespace
