''' <summary>
''' Drives the program as a user would: its form on an STA thread of its own, keys sent through the
''' focused control's message handling, and the dialogs it opens answered as they appear (message
''' boxes are recorded in Messages).
''' </summary>
Module UI
    Public Messages As New List(Of String)
    ''' <summary>The answer to the next Yes/No message box.</summary>
    Public YesNo As DialogResult = DialogResult.Yes
    Private ReadOnly mDialogs As New Queue(Of Action(Of Form))
    Private mblnBusy As Boolean

    ''' <summary>Runs the body on a fresh STA thread and rethrows what it threw.</summary>
    Sub Run(ByVal body As Action)
        Dim err As Exception = Nothing
        Dim th As New Thread(Sub()
                                 Dim tmr As New Windows.Forms.Timer With {.Interval = 50}
                                 AddHandler tmr.Tick, AddressOf subTick
                                 tmr.Start()
                                 Try
                                     body()
                                 Catch ex As Exception
                                     err = ex
                                 End Try
                                 tmr.Dispose()
                             End Sub)
        Messages.Clear()
        mDialogs.Clear()
        YesNo = DialogResult.Yes
        th.SetApartmentState(ApartmentState.STA)
        th.Start()
        th.Join()
        If err IsNot Nothing Then Throw New Exception(err.ToString)
    End Sub

    ''' <summary>What to do with the next dialog (not a message box) that opens.</summary>
    Sub OnDialog(ByVal act As Action(Of Form))
        mDialogs.Enqueue(act)
    End Sub

    Private Sub subTick(ByVal sender As Object, ByVal e As EventArgs)
        If mblnBusy Then Exit Sub
        mblnBusy = True
        Dim frm As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Visible AndAlso Not TypeOf f Is frmMT0901)
        If frm Is Nothing Then
        ElseIf frm.GetType.Name = "MessageBoxForm" Then
            Dim flg = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
            Messages.Add(CStr(frm.GetType.GetField("msgbox_text", flg).GetValue(frm)))
            Dim blnYesNo As Boolean = CType(frm.GetType.GetField("msgbox_buttons", flg).GetValue(frm), MessageBoxButtons) = MessageBoxButtons.YesNo
            frm.DialogResult = If(blnYesNo, YesNo, DialogResult.OK)
        ElseIf mDialogs.Count > 0 Then
            mDialogs.Dequeue()(frm)
        End If
        mblnBusy = False
    End Sub

    Sub Pump(Optional ByVal intMs As Integer = 200)
        Dim sw = Diagnostics.Stopwatch.StartNew()
        Do While sw.ElapsedMilliseconds < intMs
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>Starts the form on the test database as the program starts it, from the shipped settings.</summary>
    Function StartForm(Optional ByVal blnShipped As Boolean = True) As frmMT0901
        If blnShipped Then
            subRestore("clsCommDB/INI/共通設定.xml", "INI/共通設定.xml")
            subRestore("src/INI/MT0901_入金伝票入力.xml", "INI/MT0901_入金伝票入力.xml")
        End If
        Rows("DELETE FROM URTZM WHERE REGNO = 999 AND S_DATE >= 20261201; DELETE FROM URTZT WHERE PGMID = 'MT0901'")
        gobjCommDB = New clsCommDB.mclsCommDB
        gobjCommDB.mcnnMate.ConnectionString = fncTestDB()
        Dim frm As New frmMT0901
        frm.Show()
        Pump(500)
        frm.Activate()
        Return frm
    End Function

    Private Function fncTestDB() As String
        Return New clsCommDB.mclsCommDB().Xml初期設定.Xml接続.Replace("Database=mt0901", "Database=mt0901_test")
    End Function

    ''' <summary>Puts back a settings file that a test or the program changed, from the source tree.</summary>
    Private Sub subRestore(ByVal strSource As String, ByVal strOutput As String)
        Dim strDir As String = AppDomain.CurrentDomain.BaseDirectory
        IO.File.Copy(IO.Path.Combine(strDir, "../../../../..", strSource), IO.Path.Combine(strDir, strOutput), True)
    End Sub

    ''' <summary>Runs SQL on the test database, apart from the program's connection.</summary>
    Function Rows(ByVal strSQL As String, ByVal ParamArray prm() As Object) As DataTable
        Using cnn As New Npgsql.NpgsqlConnection(fncTestDB())
            cnn.Open()
            Return fncSelect(cnn, strSQL, prm)
        End Using
    End Function

    ''' <summary>Types the keys of a slip (store, customer, date, number), each with Enter.</summary>
    Sub OpenSlip(ByVal frm As frmMT0901, ByVal strTenpo As String, ByVal strKokyaku As String, ByVal strDate As String, ByVal strDenp As String)
        frm.txtTenpo.Focus()
        Type(strTenpo, Windows.Forms.Keys.Return)
        Type(strKokyaku, Windows.Forms.Keys.Return)
        Key(Windows.Forms.Keys.Return)
        Type(strDate, Windows.Forms.Keys.Return)
        Type(strDenp, Windows.Forms.Keys.Return)
    End Sub

    ''' <summary>Types a slip line: account, amount and memo, each with Enter, then Enter past the tick.</summary>
    Sub TypeLine(ByVal strKamoku As String, ByVal strKin As String, ByVal strBiko As String)
        Type(strKamoku, Windows.Forms.Keys.Return)
        Type(strKin, Windows.Forms.Keys.Return)
        Type(strBiko, Windows.Forms.Keys.Return, Windows.Forms.Keys.Return)
    End Sub

    ''' <summary>Picks the row with the code in the master search, or presses Esc for Nothing.</summary>
    Sub PickInSearch(ByVal strCD As String, Optional ByVal actBefore As Action(Of Form) = Nothing)
        UI.OnDialog(Sub(f)
                        If actBefore IsNot Nothing Then actBefore(f)
                        Dim dgv = f.Controls.OfType(Of DataGridView).First
                        If strCD Is Nothing Then
                            UI.Key(Keys.Escape)
                        Else
                            dgv.CurrentCell = dgv.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("CD").Value.ToString = strCD).Cells(0)
                            UI.Key(Keys.Return)
                        End If
                    End Sub)
    End Sub

    ''' <summary>Clicks a cell of the grid: it takes the focus, and a button cell is pressed.</summary>
    Sub ClickCell(ByVal grid As GrapeCity.Win.ElTabelle.MultiRowSheet, ByVal intRow As Integer, ByVal strKey As String)
        Dim objCell As Object = grid.Item(intRow, strKey)
        Dim ctrl = CType(objCell.GetType.GetField("Ctrl", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(objCell), Control)
        ctrl.Focus()
        If TypeOf ctrl Is Button Then CType(ctrl, Button).PerformClick()
        Pump()
    End Sub

    ''' <summary>The control that has the keyboard focus.</summary>
    Function Focused() As Control
        Dim ctrl As Control = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Visible)
        Do While TypeOf ctrl Is ContainerControl AndAlso CType(ctrl, ContainerControl).ActiveControl IsNot Nothing
            ctrl = CType(ctrl, ContainerControl).ActiveControl
        Loop
        Return ctrl
    End Function

    ''' <summary>Sends one key message to the focused control, through its pre-processing like a typed key.</summary>
    Private Sub subSend(ByVal intMsg As Integer, ByVal intParam As Integer)
        Dim ctrl As Control = Focused()
        If ctrl Is Nothing Then Exit Sub
        Dim msg As Message = Message.Create(ctrl.Handle, intMsg, New IntPtr(intParam), IntPtr.Zero)
        If Not ctrl.PreProcessMessage(msg) Then
            GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ctrl, {msg})
        End If
    End Sub

    ''' <summary>Presses a key: its key-down, its character for Enter, its key-up.</summary>
    Sub Key(ByVal k As Keys)
        subSend(&H100, k)
        If k = Windows.Forms.Keys.Return Then subSend(&H102, 13)
        subSend(&H101, k)
        Pump(100)
    End Sub

    ''' <summary>Presses a key while Shift is held down.</summary>
    Sub ShiftKey(ByVal k As Keys)
        subSend(&H100, Windows.Forms.Keys.ShiftKey)
        Key(k)
        subSend(&H101, Windows.Forms.Keys.ShiftKey)
        Pump()
    End Sub

    ''' <summary>Types the text into the focused control, then presses the keys that follow.</summary>
    Sub Type(ByVal strText As String, ParamArray keysAfter() As Keys)
        For Each chr As Char In strText
            subSend(&H100, AscW(Char.ToUpper(chr)))
            subSend(&H102, AscW(chr))
            subSend(&H101, AscW(Char.ToUpper(chr)))
        Next
        For Each k As Keys In keysAfter
            Key(k)
        Next
        Pump()
    End Sub
End Module
