''' <summary>Start-up, exit, cancel, and the rules of the function-key panel and the input box.</summary>
Public Class StartupTests
    <Fact>
    Sub StartShowsHeaderMastersAndAccounts()
        UI.Run(Sub()
                   Dim frm = UI.StartForm()
                   ' Slots 8 and 9 hold the clerk code and name, read the same way as in the clerk
                   ' tests.
                   Assert.Equal({"入金伝票 入力処理", "株式会社 見本商事", "Ver 1.0.0.0", "1", "1", "1", "山田 太郎"},
                                {0, 1, 2, 4, 6, 8, 9}.Select(Function(i) frm.CntHP.mcntHP_NAME(i)))
                   Assert.Equal({"1 本店", "2 駅前店", "3 北口店"}, frm.cboTenpo.Items.Cast(Of String))
                   Assert.Equal({"1 山田 太郎", "2 佐藤 花子", "3 鈴木 一郎"}, frm.cboTanto.Items.Cast(Of String))
                   Assert.StartsWith("1:現金      2:小切手    ", frm.lblKAMOKU_NM1.Text)
                   Assert.EndsWith("10:カード   ", frm.lblKAMOKU_NM2.Text)
                   ' The clerk starts as clerk 1 and the date as today.
                   Assert.Equal({"1", "山田 太郎", Format(Today, "yyyy/MM/dd")}, {frm.txtTanto.Text, frm.lblTantoNM.Text, frm.txtSDate.Text})
                   ' Flags 1 to 12 are the plain keys and 13 to 24 the shifted ones. So 13 and 17
                   ' are Shift+F1 and Shift+F5, the clerk change and the settings screen.
                   Assert.Equal({1, 3, 6, 7, 8, 13, 17}, Enumerable.Range(1, 24).Where(Function(i) frm.CntFP.mcntFPintF_FUNC(i)))
                   Assert.Same(frm.txtTenpo, UI.Focused)
                   frm.Close()
               End Sub)
    End Sub

    <Fact>
    Sub CancelEmptiesTheOpenSlip()
        UI.Run(Sub()
                   Dim frm = UI.StartForm()
                   UI.OpenSlip(frm, "1", "1001", "20261201", "")
                   UI.TypeLine("1", "3000", "")
                   ' F3 removes every line, enables the key panel again, empties the keys and sets
                   ' the balance to 0.
                   UI.Key(Keys.F3)
                   Assert.Equal(0, frm.mrsMEISAI.MaxMRows)
                   Assert.True(frm.pnlKey.Enabled)
                   Assert.Equal({"", "", "0"}, {frm.txt顧客.Text, frm.txtDenp.Text, frm.lbl繰越.Text})
                   Assert.Same(frm.txtTenpo, UI.Focused)
                   frm.Close()
               End Sub)
    End Sub

    <Fact>
    Sub FieldNumbersLeaveOutSlashesAndCommasAndReadEmptyAsZero()
        ' "abc" reads as 0, just like empty text.
        Assert.Equal({20261216L, 1234L, 0L, 0L}, {"2026/12/16", "1,234", "", "abc"}.Select(AddressOf fncCheck_CLng))
    End Sub

    <Fact>
    Sub ShiftedRowAndUnusableKeys()
        ' With only flags 1 and 13 set, row 1 raises 1 for F1 and nothing for the disabled F2. Row
        ' 2 adds 12, so F1 raises 13 and F5 would raise 17, which is disabled.
        Dim pnl As New cntFkeyPanel.cntFkeyPanel
        Dim lstDown As New List(Of Integer)
        AddHandler pnl.cntFkey_Down, Sub(n) lstDown.Add(n)
        pnl.mcntFP_Init()
        pnl.mcntFPintF_FUNC(1) = True
        pnl.mcntFPintF_FUNC(13) = True
        pnl.cntsubFP_Disp(1)
        pnl.cntFkey_Down_Chk(1)
        pnl.cntFkey_Down_Chk(2)
        pnl.cntsubFP_Disp(2)
        pnl.cntFkey_Down_Chk(1)
        pnl.cntFkey_Down_Chk(5)
        Assert.Equal({1, 13}, lstDown)
    End Sub

    <Fact>
    Sub InputBoxRefusesOutOfRangeNumbersAndDatesThatDoNotExist()
        UI.Run(Sub()
                   Dim frm = UI.StartForm()
                   frm.txtSDate.Focus()
                   ' Month 13 and day 32 are refused; the field is marked in error and keeps the
                   ' focus.
                   UI.Type("20261332", Keys.Return)
                   Assert.Equal("入力の日付が正しくありません", UI.Messages.Last)
                   Assert.True(frm.txtSDate.NnsErrValue)
                   Assert.Same(frm.txtSDate, UI.Focused)
                   UI.Type("20261231", Keys.Return)
                   Assert.Equal("2026/12/31", frm.txtSDate.Text)
                   Assert.False(frm.txtSDate.NnsErrValue)
                   frm.txtDenp.Focus()
                   ' "0" is below the range of 1 to 99999999. The check runs when the focus leaves
                   ' the field, so it returns to the field with a message.
                   UI.Type("0")
                   frm.txtTenpo.Focus()
                   UI.Pump()
                   Assert.Equal("伝票番号は １ ～ ９９９９９９９９ です", UI.Messages.Last)
                   Assert.Same(frm.txtDenp, UI.Focused)
                   ' NnsExitCheckSh is shared by all boxes. Turning it off lets the focus leave
                   ' without the check, so no third message appears; it is set back on so later
                   ' tests still check.
                   NnsTextBox.NnsTextBox.NnsExitCheckSh = False
                   frm.txtTenpo.Focus()
                   UI.Pump()
                   NnsTextBox.NnsTextBox.NnsExitCheckSh = True
                   Assert.Same(frm.txtTenpo, UI.Focused)
                   Assert.Equal(2, UI.Messages.Count)
                   frm.Close()
               End Sub)
    End Sub
End Class
