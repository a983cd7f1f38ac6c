''' <summary>Change and delete a payment slip (F7, F8), found by its key or by F11.</summary>
Public Class ChangeDeleteTests
    ''' <summary>A payment slip of 2026/12/01 written as the program writes it, lines (account, amount).</summary>
    Private Sub subSlip(ByVal intTenpo As Integer, ByVal lngCCD As Long, ByVal intDenp As Integer, ByVal ParamArray intLines() As Integer)
        ' The 999 and 30 here are the values that fncLines filters on as REGNO and KUBN, so the
        ' lines written here are the ones it reads back.
        UI.Rows("INSERT INTO URTZT VALUES (1, 20261201, @p0, 999, 30, @p2, 20261201, (SELECT CD FROM KMF WHERE CCD = @p1), @p1, 1, 1, 'MT0901')", intTenpo, lngCCD, intDenp)
        For intI As Integer = 0 To intLines.Length - 1 Step 2
            UI.Rows("INSERT INTO URTZM VALUES (1, 20261201, @p0, 999, 30, @p1, @p2, @p3, @p4, 0, '', '', 1, 0, 0)", intTenpo, intDenp, intI \ 2 + 1, intLines(intI), intLines(intI + 1))
        Next
    End Sub

    Private Function fncLines(ByVal intDenp As Integer) As String()
        ' Each line becomes "account:amount" in GYO order, so the asserts also check the line
        ' order.
        Return UI.Rows("SELECT DKUBN, DATA1 FROM URTZM WHERE S_DATE = 20261201 AND REGNO = 999 AND KUBN = 30 AND DENP = @p0 ORDER BY GYO", intDenp).Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString & ":" & r(1).ToString).ToArray
    End Function

    ''' <summary>F7 or F8, answering the password dialog with the text.</summary>
    Private Sub subMode(ByVal k As Keys, ByVal strPass As String)
        ' The dialog handler is registered before the key that brings up the password dialog.
        UI.OnDialog(Sub(f) UI.Type(strPass, Keys.Return))
        UI.Key(k)
    End Sub

    <Fact>
    Sub ChangedSlipReplacesItsLines()
        UI.Run(Sub()
                   Dim frm = UI.StartForm()
                   subSlip(1, 1001, 7001, 1, 10000, 3, 5000)
                   subMode(Keys.F7, "1111")
                   UI.OpenSlip(frm, "1", "1001", "20261201", "7001")
                   ' There are three rows: the slip's two lines and one more row, which is used
                   ' below for a new line. The total is 10000 + 5000, shown as "15,000".
                   Assert.Equal(3, frm.mrsMEISAI.MaxMRows)
                   Assert.Equal("15,000", frm.lblTUkei.Text)
                   ' The slip number field is locked once a slip is loaded; the missing-slip test
                   ' checks that it stays enabled.
                   Assert.False(frm.txtDenp.Enabled)
                   UI.ClickCell(frm.mrsMEISAI, 0, "NKIN")
                   UI.Type("12000", Keys.Return)
                   UI.ClickCell(frm.mrsMEISAI, 1, "chkDelete")
                   UI.ClickCell(frm.mrsMEISAI, 2, "KAMOKU")
                   UI.TypeLine("2", "700", "")
                   ' The total is 12000 from the edited first line plus 700 from the new line, so
                   ' the line marked for deletion no longer counts.
                   Assert.Equal("12,700", frm.lblTUkei.Text)
                   UI.Key(Keys.F12)
                   ' After F12, only the edited line and the new line remain, in that order, and
                   ' the mode is still 変更.
                   Assert.Equal({"1:12000", "2:700"}, fncLines(7001))
                   Assert.Equal(処理Mode.変更, genmMode)
                   frm.Close()
               End Sub)
    End Sub

    <Fact>
    Sub DeletedSlipIsGone()
        UI.Run(Sub()
                   Dim frm = UI.StartForm()
                   subSlip(1, 1001, 7002, 1, 10000)
                   subMode(Keys.F8, "1111")
                   UI.OpenSlip(frm, "1", "1001", "20261201", "7002")
                   ' Delete mode makes the grid read-only, so F12 acts on the slip as it was
                   ' loaded.
                   Assert.Equal(GrapeCity.Win.ElTabelle.EditType.ReadOnly, frm.mrsMEISAI.EditType)
                   UI.Key(Keys.F12)
                   Assert.Empty(fncLines(7002))
                   ' Both the lines and the header row must be gone. COUNT(*) comes back as a
                   ' Long, so the expected value is 0L.
                   Assert.Equal(0L, UI.Rows("SELECT COUNT(*) FROM URTZT WHERE DENP = 7002").Rows(0)(0))
                   frm.Close()
               End Sub)
    End Sub

    <Fact>
    Sub WrongPasswordLeavesTheModeAndAMissingSlipIsReported()
        UI.Run(Sub()
                   Dim frm = UI.StartForm()
                   ' A wrong password leaves the mode at 新規 and keeps its caption; the correct one
                   ' then switches straight to delete with F8.
                   subMode(Keys.F7, "9")
                   Assert.Equal(処理Mode.新規, genmMode)
                   Assert.Equal(gstr新規処理, frm.lbl処理区分.Text)
                   subMode(Keys.F8, "1111")
                   Assert.Equal(gstr削除処理, frm.lbl処理区分.Text)
                   UI.OpenSlip(frm, "1", "1001", "20261201", "7999")
                   ' A slip number that has no slip gives the message and leaves the number field
                   ' enabled for another try.
                   Assert.Equal("この伝票はありません", UI.Messages.Last)
                   Assert.True(frm.txtDenp.Enabled)
                   frm.Close()
               End Sub)
    End Sub

    <Fact>
    Sub SearchListsTheSlipsOfTheStoreAndCustomerAndLoadsThePickedOne()
        UI.Run(Sub()
                   Dim frm = UI.StartForm()
                   ' Only the first slip has both store 1 and customer 1001; the other two differ
                   ' in store or in customer.
                   subSlip(1, 1001, 7003, 2, 4000)
                   subSlip(2, 1001, 7004, 1, 1000)
                   subSlip(1, 1002, 7005, 1, 1000)
                   subMode(Keys.F7, "1111")
                   frm.txtTenpo.Focus()
                   UI.Type("1", Keys.Return)
                   UI.Type("1001", Keys.Return)
                   Dim lstDenp As New List(Of String)
                   UI.OnDialog(Sub(f)
                                   Dim dgv = f.Controls.OfType(Of DataGridView).First
                                   lstDenp.AddRange(dgv.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("伝票番号").Value.ToString))
                                   ' The row is found by its slip number, so the pick does not
                                   ' depend on the order of the list.
                                   dgv.CurrentCell = dgv.Rows(lstDenp.IndexOf("7003")).Cells(0)
                                   UI.Key(Keys.Return)
                               End Sub)
                   ' F11 is pressed after the store and the customer are entered, and the handler
                   ' above acts on the list dialog it opens.
                   UI.Key(Keys.F11)
                   Assert.Equal({"7003", "1"}, lstDenp)
                   Assert.Equal("7003", frm.txtDenp.Text)
                   Assert.Equal("2026/12/01", frm.txtSDate.Text)
                   Assert.Equal("東京商店", frm.lbl顧客NM.Text)
                   ' The picked slip's single line is loaded: account 2, and a total of 4000 shown
                   ' as "4,000".
                   Assert.Equal("2", frm.mrsMEISAI.Item(0, "KAMOKU").Value)
                   Assert.Equal("4,000", frm.lblTUkei.Text)
                   frm.Close()
               End Sub)
    End Sub
End Class
