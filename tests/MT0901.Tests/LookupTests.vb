''' <summary>The lookups on the key fields.</summary>
Public Class LookupTests
    <Fact>
    Sub MasterSearchFillsStoreCustomerAndClerkAndEscLeavesTheField()
        UI.Run(Sub()
                   Dim frm = UI.StartForm()
                   Dim intRows As New List(Of Integer)
                   ' Before the pick, the search grid holds all 3 stores. Typing "2" into the
                   ' panel's last text box narrows it to 2 rows, which is what intRows records.
                   UI.PickInSearch("2", Sub(f)
                                    Dim dgv = f.Controls.OfType(Of DataGridView).First
                                    intRows.Add(dgv.Rows.Count)
                                    Dim txtTo = f.Controls.OfType(Of Panel).First.Controls.OfType(Of TextBox).Last
                                    txtTo.Text = "2"
                                    intRows.Add(dgv.Rows.Count)
                                End Sub)
                   ' Home in a key field opens its master search. The timer answers it with the
                   ' queued pick while the dialog is open.
                   frm.txtTenpo.Focus()
                   UI.Key(Keys.Home)
                   Assert.Equal({3, 2}, intRows)
                   Assert.Equal("2", frm.txtTenpo.Text)
                   Assert.Equal("駅前店", frm.lblTenpoNM.Text)

                   ' A customer pick also fills lblKmfCD, here with 5002.
                   UI.PickInSearch("1002")
                   frm.txt顧客.Focus()
                   UI.Key(Keys.Home)
                   Assert.Equal("1002", frm.txt顧客.Text)
                   Assert.Equal("大阪物産", frm.lbl顧客NM.Text)
                   Assert.Equal("5002", frm.lblKmfCD.Text)

                   UI.PickInSearch("3")
                   frm.txtTanto.Focus()
                   UI.Key(Keys.Home)
                   Assert.Equal("3", frm.txtTanto.Text)
                   Assert.Equal("鈴木 一郎", frm.lblTantoNM.Text)

                   ' Esc closes the search without a pick, so store 2 and its name stay as they
                   ' were.
                   UI.PickInSearch(Nothing)
                   frm.txtTenpo.Focus()
                   UI.Key(Keys.Home)
                   Assert.Equal("2", frm.txtTenpo.Text)
                   Assert.Equal("駅前店", frm.lblTenpoNM.Text)
                   frm.Close()
               End Sub)
    End Sub

    ''' <summary>
    ''' Opens the combo and clicks row intI of its list as the mouse does (the release picks it and
    ''' closes the list); the width is then what it was before, read before Mono's window system
    ''' puts its own back.
    ''' </summary>
    Private Sub subPickCombo(ByVal cbo As ComboBox, ByVal intI As Integer)
        Dim intWidth As Integer = cbo.Width
        cbo.Focus()
        cbo.DroppedDown = True
        UI.Pump()
        ' The drop-down list is a private field of the combo, read by reflection because it is the
        ' control that takes the mouse messages.
        Dim lst = CType(GetType(ComboBox).GetField("listbox_ctrl", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(cbo), Control)
        ' The high 16 bits carry y and the low bits carry x = 5. For example, with ItemHeight 13
        ' and intI 1, y = 13 + 6 = 19, the middle of the second row, so the value is 19 << 16 Or 5
        ' = 1245189.
        Dim intXY As Integer = (cbo.ItemHeight * intI + cbo.ItemHeight \ 2) << 16 Or 5
        ' &H201 and &H202 are the left button's down and up messages, with wParam 1 marking the
        ' left button. They are handed straight to the list's WndProc so no real mouse is needed.
        For Each intMsg As Integer In {&H201, &H202}
            GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(lst, {Message.Create(lst.Handle, intMsg, New IntPtr(1), New IntPtr(intXY))})
        Next
        Assert.Equal(intWidth, cbo.Width)
        ' Pumping lets the pick's handlers fill the fields and move the focus.
        UI.Pump()
    End Sub

    <Fact>
    Sub DropDownsFillStoreAndClerk()
        UI.Run(Sub()
                   Dim frm = UI.StartForm()
                   Assert.Equal({"1 本店", "2 駅前店", "3 北口店"}, frm.cboTenpo.Items.Cast(Of String))
                   ' Index 1 is "2 駅前店", so code 2 and its name are filled and the focus moves on
                   ' to the customer field. Clerk index 2 likewise gives clerk 3 and moves the
                   ' focus to the date.
                   subPickCombo(frm.cboTenpo, 1)
                   Assert.Equal({"2", "駅前店"}, {frm.txtTenpo.Text, frm.lblTenpoNM.Text})
                   Assert.Same(frm.txt顧客, UI.Focused)
                   subPickCombo(frm.cboTanto, 2)
                   Assert.Equal({"3", "鈴木 一郎"}, {frm.txtTanto.Text, frm.lblTantoNM.Text})
                   Assert.Same(frm.txtSDate, UI.Focused)
                   frm.Close()
               End Sub)
    End Sub

    <Fact>
    Sub CalendarWritesThePickedDay()
        UI.Run(Sub()
                   Dim frm = UI.StartForm()
                   frm.txtSDate.Focus()
                   ' The date set in the calendar and confirmed with Enter is written with
                   ' slashes, and the focus moves on to the slip number.
                   UI.OnDialog(Sub(f)
                                   f.Controls.OfType(Of MonthCalendar).First.SetDate(#2026/12/24#)
                                   UI.Key(Keys.Return)
                               End Sub)
                   UI.Key(Keys.Home)
                   Assert.Equal("2026/12/24", frm.txtSDate.Text)
                   Assert.Same(frm.txtDenp, UI.Focused)
                   frm.txtSDate.Focus()
                   ' Esc leaves the date unchanged and mblnOutFlag false.
                   UI.OnDialog(Sub(f) UI.Key(Keys.Escape))
                   UI.Key(Keys.Home)
                   Assert.Equal("2026/12/24", frm.txtSDate.Text)
                   Assert.False(mFrmMCalender.mblnOutFlag)
                   frm.Close()
               End Sub)
    End Sub

    <Fact>
    Sub ScannedLabelGivesTheCustomerAndAWrongOneIsRefused()
        UI.Run(Sub()
                   Dim frm = UI.StartForm()
                   frm.txt顧客.Focus()
                   ' With the label prefix 21, the ten digits after it form the customer code
                   ' 1234567890.
                   UI.Type("2112345678900", Keys.Return)
                   Assert.Equal("1234567890", frm.txt顧客.Text)
                   Assert.Equal("名古屋商会", frm.lbl顧客NM.Text)
                   frm.txt顧客.Focus()
                   ' Changing only the last digit makes the label fail, so the name label shows
                   ' the code as unregistered.
                   UI.Type("2112345678901", Keys.Return)
                   Assert.Equal("得意先ｺｰﾄﾞの値が正しくありません。", UI.Messages.Last)
                   Assert.Equal("得意先コード 未登録", frm.lbl顧客NM.Text)
                   frm.Close()
               End Sub)
    End Sub

    <Fact>
    Sub LabelNeedsItsPrefixAndCheckDigit()
        ' mintKYAKU_Label_CD sets the prefix a label must begin with.
        Dim objJAN As New cls共通.mClsＪＡＮ管理 With {.mintKYAKU_Label_CD = 21}
        ' Only the first value passes: the second starts with 22, and the third differs from the
        ' first only in its last digit.
        For Each lngIn As Long In {2112345678900, 2212345678900, 2112345678907}
            objJAN.mlngInJAN = lngIn
            Assert.Equal(lngIn = 2112345678900, objJAN.Fnc顧客ラベル処理())
        Next
        ' A short number like 1001 is accepted and passed through unchanged to mlngOutJAN.
        objJAN.mlngInJAN = 1001
        Assert.True(objJAN.Fnc顧客ラベル処理())
        Assert.Equal(1001L, objJAN.mlngOutJAN)
    End Sub
End Class
