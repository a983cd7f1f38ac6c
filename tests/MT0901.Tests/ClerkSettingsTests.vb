''' <summary>The clerk change, F1 writing it back, and the settings screen.</summary>
Public Class ClerkSettingsTests
    Private Sub subPickClerk(ByVal strCD As String, ByVal strPass As String)
        UI.PickInSearch(strCD)
        If strPass IsNot Nothing Then UI.OnDialog(Sub(f) UI.Type(strPass, Keys.Return))
    End Sub

    <Fact>
    Sub ClerkChangeAsksThePasswordAndF1KeepsTheClerkForTheNextStart()
        UI.Run(Sub()
                   Dim frm = UI.StartForm()
                   ' Queues the answer for each dialog in the order it will open: the master
                   ' search pick of clerk 3, then the wrong password "1", then Esc for the search
                   ' that follows the refusal.
                   subPickClerk("3", "1")
                   subPickClerk(Nothing, Nothing)
                   UI.ShiftKey(Keys.F1)
                   ' After the refusal the message is the last one recorded, and the stored clerk
                   ' stays 1.
                   Assert.Equal("パスワードが違います。担当者入力できません", UI.Messages.Last)
                   Assert.Equal(1L, glngIni担当者)
                   ' Password "2345" is accepted, so header slots 8 and 9 show clerk 3 and the
                   ' clerk level becomes 3.
                   subPickClerk("3", "2345")
                   UI.ShiftKey(Keys.F1)
                   Assert.Equal({"3", "鈴木 一郎"}, {frm.CntHP.mcntHP_NAME(8), frm.CntHP.mcntHP_NAME(9)})
                   Assert.Equal(3, gintIni担当Level)
                   ' A plain F1 closes the form. StartForm(False) skips restoring the shipped
                   ' settings, so the new form reads what the program wrote, and clerk 3 appearing
                   ' there shows it was kept.
                   UI.Key(Keys.F1)
                   Assert.False(frm.Visible)
                   frm = UI.StartForm(False)
                   Assert.Equal({"3", "鈴木 一郎"}, {frm.CntHP.mcntHP_NAME(8), frm.CntHP.mcntHP_NAME(9)})
                   Assert.Equal("3", frm.txtTanto.Text)
                   frm.Close()
               End Sub)
    End Sub

    <Fact>
    Sub SettingsScreenChangesTheKeyFieldsAndTheirFile()
        UI.Run(Sub()
                   Dim frm = UI.StartForm()
                   ' In the settings grid, row 1 gets the customer field's caption, its default in
                   ' column 6 and its message in column 7. Setting row 2's column 1 to "0" is what
                   ' hides the clerk field and its name in the checks below. OK then confirms.
                   UI.OnDialog(Sub(f)
                                   Dim dgv = f.Controls.OfType(Of DataGridView).First
                                   dgv.Rows(1).Cells(0).Value = "顧客ｺｰﾄﾞ:"
                                   dgv.Rows(1).Cells(6).Value = "1001"
                                   dgv.Rows(1).Cells(7).Value = "顧客を入力"
                                   dgv.Rows(2).Cells(1).Value = "0"
                                   f.Controls.OfType(Of Panel).First.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                               End Sub)
                   ' Shift+F5 opens the settings screen, which is answered by the queued action
                   ' above.
                   UI.ShiftKey(Keys.F5)
                   ' The same checks run on the live form and on one started without restoring the
                   ' settings. This proves the change applies at once and is also stored. Enter in
                   ' the store field moves on to the customer field, which shows the new message.
                   Dim subCheck = Sub(frmNow As frmMT0901)
                                      Assert.Equal({"顧客ｺｰﾄﾞ:", "1001"}, {frmNow.lbl顧客CCD.Text, frmNow.txt顧客.Text})
                                      Assert.False(frmNow.txtTanto.Visible)
                                      Assert.False(frmNow.lblTantoNM.Visible)
                                      frmNow.txtTenpo.Focus()
                                      UI.Type("1", Keys.Return)
                                      Assert.Equal("顧客を入力", frmNow.CntFP.mcntFPstrMsg)
                                      frmNow.Close()
                                  End Sub
                   subCheck(frm)
                   subCheck(UI.StartForm(False))
                   ' In the file, the default 1001 is stored padded with spaces to eight
                   ' characters.
                   Assert.Contains("<Xml得意先>顧客ｺｰﾄﾞ:,0001,0001,0001,0001,00000,    1001,顧客を入力,</Xml得意先>",
                                   IO.File.ReadAllText(IO.Path.Combine(gstrAPL_PATH, "INI/MT0901_入金伝票入力.xml")))
               End Sub)
    End Sub
End Class
