Namespace Global.cls共通処理
    ''' <summary>Common functions of the programs: master names, byte padding, numbers in fields, SQL.</summary>
    Public Module mod共通処理
        ''' <summary>NM of the row whose CD is the code, else "未登録".</summary>
        Public Function fncGetNM_MyTable(ByVal dtb As DataTable, ByVal objCD As Object) As String
            Dim lngCD As Long = fncCheck_CLng(CStr(objCD))
            For Each drw As DataRow In dtb.Rows
                If CLng(drw("CD")) = lngCD Then Return drw("NM").ToString
            Next
            Return "未登録"
        End Function

        ''' <summary>Pads to intByte bytes; a full-width character counts two.</summary>
        Public Function fncPadRightByte(ByVal str As String, ByVal intByte As Integer) As String
            Dim intLen As Integer = 0
            For Each chr As Char In str
                intLen += If(AscW(chr) < &H100 OrElse (AscW(chr) >= &HFF61 AndAlso AscW(chr) <= &HFF9F), 1, 2)
            Next
            Return str & Space(Math.Max(0, intByte - intLen))
        End Function

        ''' <summary>The number in a field's text, "/" and "," left out; 0 for empty or other text.</summary>
        Public Function fncCheck_CLng(ByVal str As String) As Long
            str = (str & "").Replace("/", "").Replace(",", "")
            If str.Trim = "" OrElse Not IsNumeric(str) Then Return 0
            Return CLng(str)
        End Function

        Public Function fncCheck_CInt(ByVal str As String) As Integer
            Return CInt(fncCheck_CLng(str))
        End Function

        Private Function fncCommand(ByVal cnn As NpgsqlConnection, ByVal tran As NpgsqlTransaction, ByVal strSQL As String, ByVal prm() As Object) As NpgsqlCommand
            Dim cmd As New NpgsqlCommand(strSQL, cnn, tran)
            For intI As Integer = 0 To prm.Length - 1
                cmd.Parameters.AddWithValue("p" & intI, prm(intI))
            Next
            Return cmd
        End Function

        ''' <summary>Runs a SELECT whose values are @p0, @p1, ...</summary>
        Public Function fncSelect(ByVal cnn As NpgsqlConnection, ByVal strSQL As String, ByVal ParamArray prm() As Object) As DataTable
            Dim dtb As New DataTable
            Using cmd As NpgsqlCommand = fncCommand(cnn, Nothing, strSQL, prm)
                Using adp As New NpgsqlDataAdapter(cmd)
                    adp.Fill(dtb)
                End Using
            End Using
            Return dtb
        End Function

        Public Function fncExecute(ByVal tran As NpgsqlTransaction, ByVal strSQL As String, ByVal ParamArray prm() As Object) As Integer
            Using cmd As NpgsqlCommand = fncCommand(tran.Connection, tran, strSQL, prm)
                Return cmd.ExecuteNonQuery()
            End Using
        End Function
    End Module
End Namespace
