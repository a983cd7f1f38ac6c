''' <summary>A new payment slip, from its keys to F12.</summary>
Public Class NewSlipTests
    <Fact>
    Sub NewSlipIsSavedWithItsUntickedLinesAndTheSameKeyIsThenRefused()
        UI.Run(Sub()
                   Dim frm = UI.StartForm()
                   ' An empty slip number lets the program assign one, which is read back from
                   ' txtDenp.
                   UI.OpenSlip(frm, "1", "1001", "20261201", "")
                   Dim strDenp As String = frm.txtDenp.Text
                   Assert.NotEqual("", strDenp)
                   ' 80,000 is the balance carried into this slip for customer 1001 at store 1.
                   Assert.Equal("80,000", frm.lbl繰越.Text)
                   UI.TypeLine("1", "3000", "現金入金")
                   UI.TypeLine("3", "2000", "")
                   UI.TypeLine("2", "500", "小切手")
                   ' Row 1, the 2,000 line, is ticked to be left out, so the total is 3,000 + 500
                   ' = 3,500 and the balance is 80,000 − 3,500 = 76,500.
                   UI.ClickCell(frm.mrsMEISAI, 1, "chkDelete")
                   Assert.Equal("3,500", frm.lblTUkei.Text)
                   Assert.Equal("76,500", frm.lbl残高.Text)
                   ' F12 asks one Yes/No question, answered Yes by default. The save then empties
                   ' the slip number and reports the number it used.
                   UI.Key(Keys.F12)
                   Assert.Equal({"　新規登録処理　を実行してもいよろしいですか？　"}, UI.Messages)
                   Assert.Equal("", frm.txtDenp.Text)
                   Assert.Equal("伝票番号 :   " & strDenp & " を新規登録しました。", frm.CntFP.mcntFPstrMsg)
                   ' Only the two unticked lines are stored, in order, with their accounts 1 and
                   ' 2. One header row holds customer 1001, code 5001 and clerk 1.
                   Dim dtb = UI.Rows("SELECT DKUBN, DATA1, MEMO1 FROM URTZM WHERE S_DATE = 20261201 AND TENPO = 1 AND REGNO = 999 AND KUBN = 30 AND DENP = @p0 ORDER BY GYO", CInt(strDenp))
                   Assert.Equal({"1 3000 現金入金", "2 500 小切手"}, dtb.Rows.Cast(Of DataRow).Select(Function(r) r(0) & " " & r(1) & " " & r(2)))
                   Assert.Equal(1L, UI.Rows("SELECT COUNT(*) FROM URTZT WHERE S_DATE = 20261201 AND KUBN = 30 AND CCD = 1001 AND KYAKU = 5001 AND DENP = @p0 AND TANTO = 1", CInt(strDenp)).Rows(0)(0))

                   ' Opening the same key again is refused, and the key panel is left enabled.
                   UI.OpenSlip(frm, "1", "1001", "20261201", strDenp)
                   Assert.Equal("既にこの伝票はあります。 処理を中止します。", UI.Messages.Last)
                   Assert.True(frm.pnlKey.Enabled)
                   frm.Close()
               End Sub)
    End Sub

    <Fact>
    Sub UnknownAccountKeepsTheCellAndAddsNoLine()
        UI.Run(Sub()
                   Dim frm = UI.StartForm()
                   UI.OpenSlip(frm, "1", "1001", "20261201", "")
                   UI.TypeLine("1", "3000", "")
                   UI.ClickCell(frm.mrsMEISAI, 0, "KAMOKU")
                   ' Account 99 is unregistered, so the focus stays on that cell and no line is
                   ' added; the row count is still 2, as after the first line.
                   UI.Type("99", Keys.Return)
                   Assert.Equal("未登録", frm.mrsMEISAI.Item(0, "KAMOKU_NM").Value)
                   Assert.Equal("KAMOKU", frm.mrsMEISAI.ActiveCellKey)
                   Assert.Equal(0, frm.mrsMEISAI.ActiveMRowIndex)
                   Assert.Equal(2, frm.mrsMEISAI.MaxMRows)
                   frm.Close()
               End Sub)
    End Sub

    <Fact>
    Sub CarriedBalanceIsEarlierSalesLessPaymentsAtThatStore()
        UI.Run(Sub()
                   Dim frm = UI.StartForm()
                   ' Store 1: a sale of 100,000 (a ticked line of 5,000 left out) on 11/01, a payment of 20,000 on 11/10.
                   UI.OpenSlip(frm, "1", "1001", "20261105", "")
                   Assert.Equal("100,000", frm.lbl繰越.Text)
                   ' F3 cancels the first slip so the next can be opened.
                   UI.Key(Keys.F3)
                   UI.OpenSlip(frm, "2", "1001", "20261201", "")
                   ' Store 2 gives its own figure, 70,000, which shows the balance is summed per
                   ' store.
                   Assert.Equal("70,000", frm.lbl繰越.Text)
                   frm.Close()
               End Sub)
    End Sub
End Class
