''' <summary>
''' The settings screen: the nine values of each key field's item line (gudt項目Data 2..6). OK writes
''' them back and closes with Yes; cancel closes with No.
''' </summary>
Public Class frmMT0901_設定
    Inherits Form
    Private ReadOnly mdtb As New DataTable
    Private ReadOnly mdgv As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False}

    Public Sub New()
        Text = "MT0901 設定"
        StartPosition = FormStartPosition.CenterScreen
        Size = New Size(980, 260)
        ' The columns are added by name only, so each one holds strings, and the integer fields
        ' are shown and edited as text.
        For Each strCol As String In {"名称", "レベル", "初期化", "順序", "タブ", "フォーカス", "初期値", "メモ1", "メモ2"}
            mdtb.Columns.Add(strCol)
        Next
        ' Table row r holds gudt項目Data(r + 2), so rows 0 to 4 are the five KeyCtrl fields, and
        ' btnOK_Click reads them back in that same order.
        For intI As Integer = 2 To 6
            With gudt項目Data(intI)
                mdtb.Rows.Add(.strName, .intLevel, .intInit, .intIndex, .intTabStop, .intFocus, .strNewSet, .strMemo1, .strMemo2)
            End With
        Next
        mdgv.DataSource = mdtb
        Dim pnl As New Panel With {.Dock = DockStyle.Bottom, .Height = 40}
        Dim btnOK As New Button With {.Text = "OK", .Location = New Point(760, 6)}
        ' Cancel closes with No and leaves gudt項目Data untouched, because edits live only in mdtb
        ' until OK. As the CancelButton, it also answers Escape.
        Dim btnCancel As New Button With {.Text = "キャンセル", .Location = New Point(860, 6), .DialogResult = DialogResult.No}
        AddHandler btnOK.Click, AddressOf btnOK_Click
        pnl.Controls.AddRange({btnOK, btnCancel})
        Controls.AddRange({mdgv, pnl})
        CancelButton = btnCancel
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' EndEdit commits the cell that is still being edited, so the value typed last is in mdtb
        ' before the rows are read.
        mdgv.EndEdit()
        For intI As Integer = 2 To 6
            Dim drw As DataRow = mdtb.Rows(intI - 2)
            With gudt項目Data(intI)
                ' ToString turns an empty DBNull cell into "", so no field is set to Nothing.
                .strName = drw(0).ToString
                .intLevel = fncCheck_CInt(drw(1).ToString)
                .intInit = fncCheck_CInt(drw(2).ToString)
                .intIndex = fncCheck_CInt(drw(3).ToString)
                .intTabStop = fncCheck_CInt(drw(4).ToString)
                .intFocus = fncCheck_CInt(drw(5).ToString)
                .strNewSet = drw(6).ToString
                .strMemo1 = drw(7).ToString
                .strMemo2 = drw(8).ToString
            End With
        Next
        ' Setting DialogResult on a modal form closes it with Yes.
        DialogResult = DialogResult.Yes
    End Sub
End Class
