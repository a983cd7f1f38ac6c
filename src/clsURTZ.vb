Namespace Global.clsURTZ
    ''' <summary>The key of a slip (URTZT).</summary>
    Public Structure URTZ_KEY
        Dim intKAISYA As Integer
        Dim intS_DATE As Integer
        Dim intTENPO As Integer
        Dim intREGNO As Integer
        Dim intKUBN As Integer
        ''' <summary>
        ''' KYAKU, CCD and DDATE are not part of C_KEY; they are written into the header and read
        ''' back from it.
        ''' </summary>
        Dim lngKYAKU As Long
        Dim lngCCD As Long
        Dim intDDATE As Integer
        Dim intDENP As Integer
    End Structure

    ''' <summary>One line of a slip (URTZM). DecDATA12 = 1 ticks the line for deletion.</summary>
    Public Structure URTZ_T
        Dim intDKUBN As Integer
        Dim DecDATA1 As Decimal
        Dim DecDATA12 As Decimal
        Dim strMEMO1 As String
        Dim strMEMO2 As String
        Dim lngTANTO As Long
        Dim intKYKSO As Integer
        Dim intUTIME As Integer
    End Structure

    ''' <summary>Slips: the header in URTZT and its lines in URTZM. Kind (KUBN) 30 is a payment.</summary>
    Public Class mclsURTZ
        Private Const C_KEY As String = " WHERE KAISYA = @p0 AND S_DATE = @p1 AND TENPO = @p2 AND REGNO = @p3 AND KUBN = @p4 AND DENP = @p5"
        Private ReadOnly mcnn As NpgsqlConnection
        Public mudtKey As URTZ_KEY
        ''' <summary>
        ''' Lines are stored from index 1; index 0 is never filled.
        ''' </summary>
        Public mudtT() As URTZ_T
        Public mintKaisya As Integer
        Public mintTNMTNO As Integer
        Public mlngTANTO As Long
        Public mstrPGMID As String
        ''' <summary>
        ''' The caller sets this before an insert or update; mudtT must have at least this upper
        ''' bound.
        ''' </summary>
        Public mintT_udt_Max As Integer
        Public mintT_Raed_Max As Integer

        Public Sub New(ByVal cnn As NpgsqlConnection)
            mcnn = cnn
        End Sub

        Private Function fncKey() As List(Of Object)
            With mudtKey
                ' A new list is built on each call, so callers can append their own parameters to
                ' it.
                Return New List(Of Object) From {.intKAISYA, .intS_DATE, .intTENPO, .intREGNO, .intKUBN, .intDENP}
            End With
        End Function

        ''' <summary>How many slips have this key; with blnKYAKU the customer is part of the key.</summary>
        Public Function FncURTZ_Check(ByVal blnKYAKU As Boolean) As Integer
            Dim prm As List(Of Object) = fncKey()
            ' KYAKU is always appended as @p6, but only the blnKYAKU query refers to it.
            prm.Add(mudtKey.lngKYAKU)
            Return CInt(fncSelect(mcnn, "SELECT COUNT(*) FROM URTZT" & C_KEY & If(blnKYAKU, " AND KYAKU = @p6", ""), prm.ToArray).Rows(0)(0))
        End Function

        ''' <summary>
        ''' Reads the slip of mudtKey: its lines into mudtT(1..n), n into mintT_Raed_Max (0 when
        ''' there is no such slip), its customer into mudtKey. False when the read failed.
        ''' </summary>
        Public Function fnc入金伝票_DATA_Get() As Boolean
            Try
                Dim dtbT As DataTable = fncSelect(mcnn, "SELECT KYAKU, CCD FROM URTZT" & C_KEY, fncKey.ToArray)
                Dim dtbM As DataTable = fncSelect(mcnn, "SELECT DKUBN, DATA1, DATA12, MEMO1, MEMO2, TANTO, KYKSO, UTIME FROM URTZM" & C_KEY & " ORDER BY GYO", fncKey.ToArray)
                ' Lines without a header are ignored. A header with no lines also gives 0, so 0
                ' alone does not tell a missing slip from an empty one.
                mintT_Raed_Max = If(dtbT.Rows.Count = 0, 0, dtbM.Rows.Count)
                ' The array is sized to hold elements 0 to n: three lines give mudtT(0..3).
                ReDim mudtT(mintT_Raed_Max)
                If dtbT.Rows.Count = 0 Then Return True
                mudtKey.lngKYAKU = CLng(dtbT.Rows(0)("KYAKU"))
                mudtKey.lngCCD = CLng(dtbT.Rows(0)("CCD"))
                For intI As Integer = 1 To mintT_Raed_Max
                    ' Rows come in GYO order, so mudtT(1) is the first line.
                    Dim drw As DataRow = dtbM.Rows(intI - 1)
                    mudtT(intI).intDKUBN = CInt(drw("DKUBN"))
                    mudtT(intI).DecDATA1 = CDec(drw("DATA1"))
                    mudtT(intI).DecDATA12 = CDec(drw("DATA12"))
                    mudtT(intI).strMEMO1 = drw("MEMO1").ToString
                    mudtT(intI).strMEMO2 = drw("MEMO2").ToString
                    mudtT(intI).lngTANTO = CLng(drw("TANTO"))
                    mudtT(intI).intKYKSO = CInt(drw("KYKSO"))
                    mudtT(intI).intUTIME = CInt(drw("UTIME"))
                Next
                Return True
            Catch ex As Exception
                ' Any failure, including a NULL column that cannot be converted, returns False,
                ' and mudtT may be partly filled.
                Return False
            End Try
        End Function

        Public Function fnc入金伝票_Insert() As Boolean
            Return fncWrite(False, True)
        End Function

        Public Function fnc入金伝票_Update() As Boolean
            ' Update deletes the whole slip and writes it again, so every line of mudtT up to
            ' mintT_udt_Max must be present, not only the changed ones.
            Return fncWrite(True, True)
        End Function

        Public Function fnc入金伝票_Delete() As Boolean
            Return fncWrite(True, False)
        End Function

        ''' <summary>
        ''' In one transaction: removes the slip of mudtKey, and/or writes its header and lines
        ''' 1..mintT_udt_Max of mudtT, ticked lines left out.
        ''' </summary>
        Private Function fncWrite(ByVal blnDelete As Boolean, ByVal blnInsert As Boolean) As Boolean
            ' The connection must already be open; every statement below runs in this transaction.
            Dim tran As NpgsqlTransaction = mcnn.BeginTransaction()
            Try
                If blnDelete Then
                    ' The lines are removed before the header.
                    fncExecute(tran, "DELETE FROM URTZM" & C_KEY, fncKey.ToArray)
                    fncExecute(tran, "DELETE FROM URTZT" & C_KEY, fncKey.ToArray)
                End If
                If blnInsert Then
                    Dim prm As List(Of Object) = fncKey()
                    ' These become @p6 to @p11, in the column order of the INSERT.
                    prm.AddRange({mudtKey.intDDATE, mudtKey.lngKYAKU, mudtKey.lngCCD, mlngTANTO, mintTNMTNO, mstrPGMID})
                    fncExecute(tran, "INSERT INTO URTZT (KAISYA, S_DATE, TENPO, REGNO, KUBN, DENP, DDATE, KYAKU, CCD, TANTO, TNMTNO, PGMID)" &
                               " VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11)", prm.ToArray)
                    Dim intGYO As Integer = 0
                    For intI As Integer = 1 To mintT_udt_Max
                        If mudtT(intI).DecDATA12 <> 0 Then Continue For
                        intGYO += 1
                        prm = fncKey()
                        With mudtT(intI)
                            ' Appending "" writes a Nothing memo as an empty string.
                            prm.AddRange({intGYO, .intDKUBN, .DecDATA1, .strMEMO1 & "", .strMEMO2 & "", .lngTANTO, .intKYKSO, .intUTIME})
                        End With
                        ' DATA12 is the literal 0, so the parameter numbers shift past it: @p8 is
                        ' DATA1 and @p9 is MEMO1.
                        fncExecute(tran, "INSERT INTO URTZM (KAISYA, S_DATE, TENPO, REGNO, KUBN, DENP, GYO, DKUBN, DATA1, DATA12, MEMO1, MEMO2, TANTO, KYKSO, UTIME)" &
                                   " VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, 0, @p9, @p10, @p11, @p12, @p13)", prm.ToArray)
                    Next
                End If
                tran.Commit()
                Return True
            Catch ex As Exception
                ' The rollback also undoes the delete, so a failed update leaves the earlier slip
                ' as it was; the exception itself is not passed on.
                tran.Rollback()
                Return False
            End Try
        End Function
    End Class
End Namespace
