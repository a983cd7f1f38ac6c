''' <summary>
''' A search dialog's list: a double-click or Enter on a row picks it (subOut), Esc closes with
''' nothing picked.
''' </summary>
Public MustInherit Class frm一覧
    Inherits Form
    Protected ReadOnly mdgv As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
        .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False, .RowHeadersVisible = False,
        .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}

    Protected Sub New(ByVal strTitle As String)
        Text = strTitle
        StartPosition = FormStartPosition.CenterScreen
        Size = New Size(600, 450)
        Controls.Add(mdgv)
        ' RowIndex is -1 when the column header is double-clicked, and that must not pick a row.
        AddHandler mdgv.CellDoubleClick, Sub(sender, e) If e.RowIndex >= 0 Then subPick()
    End Sub

    ''' <summary>
    ''' The grid is expected to be bound to a DataTable or DataView, so that each row's
    ''' DataBoundItem is the DataRowView that subPick casts it to. This runs before the form closes.
    ''' </summary>
    Protected MustOverride Sub subOut(ByVal drv As DataRowView)

    Private Sub subPick()
        If mdgv.CurrentRow Is Nothing Then Exit Sub
        subOut(CType(mdgv.CurrentRow.DataBoundItem, DataRowView))
        Close()
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        ' Enter is taken only while the grid has the focus. Returning True keeps the grid from
        ' also moving down a row, so the row picked is still the current one.
        If keyData = Keys.Return AndAlso mdgv.Focused Then
            subPick()
            Return True
        ElseIf keyData = Keys.Escape Then
            Close()
            Return True
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function
End Class
