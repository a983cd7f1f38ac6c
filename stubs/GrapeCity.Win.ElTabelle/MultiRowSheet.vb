' Stand-in for the GrapeCity ElTabelle multi-row grid, a third-party control that can't be had here.
' A small grid on Windows Forms with only the members MT0901 calls: one line of cells per row, laid
' out from the template (TemplateData), a caption per row, Enter moving to the next cell.
' Number cells take digits only and read "0" while empty; label cells are shown only; a click on a
' button cell raises CellNotify with ButtonClick.

Public Enum EditType
    Overwrite
    [ReadOnly]
End Enum

Public Enum MKeyAction
    NextCellWithWrap
    LastRow
    FirstCol
End Enum

Public Enum DirectionMode
    None
End Enum

Public Enum CellNotifyEvents
    ButtonClick
End Enum

Public Enum MoveStatus
    Other
    EnterKeyMove
End Enum

Public Class MCellNotifyEventArgs
    Inherits EventArgs
    Public ReadOnly Name As CellNotifyEvents
    Public Sub New(ByVal enmName As CellNotifyEvents)
        Name = enmName
    End Sub
End Class

Public Class MEnterEditEventArgs
    Inherits EventArgs
End Class

Public Class MLeaveCellEventArgs
    Inherits CancelEventArgs
    Public ReadOnly MoveStatus As MoveStatus
    Public Sub New(ByVal enmMove As MoveStatus)
        MoveStatus = enmMove
    End Sub
End Class

''' <summary>
''' The grid's template: "KEY:Caption:Width:Kind;..." with Kind Number, Text, Label or Button.
''' </summary>
<TypeConverter(GetType(TemplateDataConverter))>
Public Class TemplateData
    Friend ReadOnly Columns As New List(Of String())
    Public Sub New(ByVal strTemplate As String)
        For Each strCol As String In strTemplate.Split(";"c)
            If strCol.Trim <> "" Then Columns.Add(strCol.Trim.Split(":"c))
        Next
    End Sub
End Class

Public Class TemplateDataConverter
    Inherits TypeConverter
    Public Overrides Function CanConvertFrom(ByVal context As ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
        Return sourceType Is GetType(String) OrElse MyBase.CanConvertFrom(context, sourceType)
    End Function
    Public Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext, ByVal culture As Globalization.CultureInfo, ByVal value As Object) As Object
        If TypeOf value Is String Then Return New TemplateData(CStr(value))
        Return MyBase.ConvertFrom(context, culture, value)
    End Function
End Class

Public Class Cell
    Friend ReadOnly Ctrl As Control
    Friend ReadOnly Kind As String
    Private mobjValue As Object
    Friend Sub New(ByVal ctrl As Control, ByVal strKind As String)
        Me.Ctrl = ctrl
        Kind = strKind
    End Sub
    Public Property Value As Object
        Get
            If Kind = "Button" Then Return mobjValue
            Return Ctrl.Text
        End Get
        Set(ByVal value As Object)
            mobjValue = value
            If Kind = "Button" Then
                Ctrl.Text = If(CInt(value) = 0, "", "×")
            Else
                Ctrl.Text = If(value Is Nothing, "", value.ToString)
            End If
        End Set
    End Property
    ''' <summary>The text in the cell, as typed. An empty number cell reads "0".</summary>
    Public ReadOnly Property Text As String
        Get
            If Kind = "Number" AndAlso Ctrl.Text.Trim = "" Then Return "0"
            Return Ctrl.Text
        End Get
    End Property
End Class

Public Class RowHeader
    Friend ReadOnly Lbl As New Label With {.TextAlign = ContentAlignment.MiddleCenter, .BorderStyle = BorderStyle.FixedSingle}
    Public Property Caption As String
        Get
            Return Lbl.Text
        End Get
        Set(ByVal value As String)
            Lbl.Text = value
        End Set
    End Property
End Class

Public Class RowHeaderCollection
    Friend ReadOnly List As New List(Of RowHeader)
    Public Property MaxMHeaders As Integer
    Default Public ReadOnly Property Item(ByVal intRow As Integer, ByVal intHeader As Integer, ByVal intCol As Integer) As RowHeader
        Get
            Return List(intRow)
        End Get
    End Property
End Class

Public Class RowFooterCollection
    Public Property MaxMFooters As Integer
End Class

Public Class ColumnHeaderCollection
    Public Property AllowResize As DirectionMode
End Class

Public Class ShortcutCollection
    Friend ReadOnly Map As New Dictionary(Of Keys, Array)
    ''' <summary>Actions run for the key, in order; -1 is no action.</summary>
    Public Sub Add(ByVal key As Keys, ByVal actions As Array)
        Map(key) = actions
    End Sub
End Class

Public Class MultiRowSheet
    Inherits UserControl
    Implements ISupportInitialize

    Private Const C_ROW_H As Integer = 24
    Private Const C_HEAD_W As Integer = 40
    Public Event CellNotify As EventHandler(Of MCellNotifyEventArgs)
    Public Event EnterEdit As EventHandler(Of MEnterEditEventArgs)
    Public Event LeaveCell As EventHandler(Of MLeaveCellEventArgs)

    Public ReadOnly Property RowHeaders As New RowHeaderCollection
    Public ReadOnly Property RowFooters As New RowFooterCollection
    Public ReadOnly Property ColumnHeaders As New ColumnHeaderCollection
    Public ReadOnly Property Shortcuts As New ShortcutCollection
    Public Property AlternateMRowColor As Boolean
    Public Property MRowColorPattern As Color()
    Public Property KeepHighlighted As Boolean
    Public Property HighlightEditText As Boolean
    Public Property ExitOnArrows As Boolean
    Public Property AllowUserToAddMRows As Boolean

    Private mData As TemplateData
    Private ReadOnly mRows As New List(Of Cell())
    Private ReadOnly mpnlHead As New Panel With {.Dock = DockStyle.Top, .Height = C_ROW_H}
    Private ReadOnly mpnlBody As New Panel With {.Dock = DockStyle.Fill}
    Private mintRow As Integer = -1
    Private mintCol As Integer = -1
    Private menmEditType As EditType
    Private menmMove As MoveStatus = MoveStatus.Other
    Private mblnBusy As Boolean

    Public Sub New()
        Controls.Add(mpnlBody)
        Controls.Add(mpnlHead)
    End Sub

    ''' <summary>
    ''' The headers stay in the template's pixels, as the cells added later do, when the form scales.
    ''' </summary>
    Protected Overrides ReadOnly Property ScaleChildren As Boolean
        Get
            Return False
        End Get
    End Property

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub

    Public Property Data As TemplateData
        Get
            Return mData
        End Get
        Set(ByVal value As TemplateData)
            mData = value
            mpnlHead.Controls.Clear()
            Dim intX As Integer = C_HEAD_W
            For Each strCol As String() In mData.Columns
                mpnlHead.Controls.Add(New Label With {.Text = strCol(1), .Left = intX, .Width = CInt(strCol(2)), .Height = C_ROW_H, .TextAlign = ContentAlignment.MiddleCenter, .BorderStyle = BorderStyle.FixedSingle})
                intX += CInt(strCol(2))
            Next
        End Set
    End Property

    Public Property ScrollBars As ScrollBars
        Get
            Return If(mpnlBody.AutoScroll, ScrollBars.Vertical, ScrollBars.None)
        End Get
        Set(ByVal value As ScrollBars)
            mpnlBody.AutoScroll = value <> ScrollBars.None
        End Set
    End Property

    Public Property EditType As EditType
        Get
            Return menmEditType
        End Get
        Set(ByVal value As EditType)
            menmEditType = value
            For Each udtRow As Cell() In mRows
                For Each objCell As Cell In udtRow
                    If TypeOf objCell.Ctrl Is TextBox Then CType(objCell.Ctrl, TextBox).ReadOnly = value = EditType.ReadOnly
                Next
            Next
        End Set
    End Property

    ''' <summary>The number of rows: setting it adds blank rows at the end or removes the last ones.</summary>
    Public Property MaxMRows As Integer
        Get
            Return mRows.Count
        End Get
        Set(ByVal value As Integer)
            mblnBusy = True
            Do While mRows.Count > value
                Dim intLast As Integer = mRows.Count - 1
                For Each objCell As Cell In mRows(intLast)
                    objCell.Ctrl.Dispose()
                Next
                RowHeaders.List(intLast).Lbl.Dispose()
                mRows.RemoveAt(intLast)
                RowHeaders.List.RemoveAt(intLast)
            Loop
            If mintRow >= mRows.Count Then mintRow = -1
            Do While mRows.Count < value
                subAddRow()
            Loop
            mblnBusy = False
        End Set
    End Property

    Private Sub subAddRow()
        Dim intRow As Integer = mRows.Count
        Dim intY As Integer = intRow * C_ROW_H + mpnlBody.AutoScrollPosition.Y
        Dim objHeader As New RowHeader
        objHeader.Lbl.SetBounds(0, intY, C_HEAD_W, C_ROW_H)
        mpnlBody.Controls.Add(objHeader.Lbl)
        RowHeaders.List.Add(objHeader)
        Dim objCells(mData.Columns.Count - 1) As Cell
        Dim intX As Integer = C_HEAD_W
        For intCol As Integer = 0 To mData.Columns.Count - 1
            Dim strKind As String = mData.Columns(intCol)(3)
            Dim ctrl As Control
            Select Case strKind
                Case "Label"
                    ctrl = New Label With {.BorderStyle = BorderStyle.FixedSingle, .TextAlign = ContentAlignment.MiddleLeft}
                Case "Button"
                    ctrl = New Button With {.TabStop = False}
                    AddHandler ctrl.Click, AddressOf subButton_Click
                Case Else
                    Dim txt As New TextBox With {.ReadOnly = menmEditType = EditType.ReadOnly}
                    If strKind = "Number" Then
                        txt.TextAlign = HorizontalAlignment.Right
                        AddHandler txt.KeyPress, AddressOf subNumber_KeyPress
                    End If
                    ctrl = txt
            End Select
            ctrl.SetBounds(intX, intY, CInt(mData.Columns(intCol)(2)), C_ROW_H)
            If AlternateMRowColor AndAlso MRowColorPattern IsNot Nothing AndAlso strKind <> "Button" Then
                ctrl.BackColor = MRowColorPattern(intRow Mod MRowColorPattern.Length)
            End If
            ctrl.Tag = New Integer() {intRow, intCol}
            AddHandler ctrl.Enter, AddressOf subCell_Enter
            AddHandler ctrl.Validating, AddressOf subCell_Validating
            mpnlBody.Controls.Add(ctrl)
            objCells(intCol) = New Cell(ctrl, strKind)
            intX += CInt(mData.Columns(intCol)(2))
        Next
        mRows.Add(objCells)
    End Sub

    Private Function fncCol(ByVal strKey As String) As Integer
        Return mData.Columns.FindIndex(Function(strCol) strCol(0) = strKey)
    End Function

    Public Function Item(ByVal intRow As Integer, ByVal strKey As String) As Cell
        Return mRows(intRow)(fncCol(strKey))
    End Function

    Public ReadOnly Property ActiveMRowIndex As Integer
        Get
            Return mintRow
        End Get
    End Property

    Public ReadOnly Property ActiveCellKey As String
        Get
            If mintRow < 0 Then Return ""
            Return mData.Columns(mintCol)(0)
        End Get
    End Property

    Public ReadOnly Property ActiveCell As Cell
        Get
            If mintRow < 0 Then Return Nothing
            Return mRows(mintRow)(mintCol)
        End Get
    End Property

    ''' <summary>Empties every cell; the rows stay.</summary>
    Public Sub Clear()
        mblnBusy = True
        For Each objCells As Cell() In mRows
            For Each objCell As Cell In objCells
                objCell.Value = Nothing
            Next
        Next
        mblnBusy = False
    End Sub

    Public Sub KeyAction(ByVal enmAction As MKeyAction)
        If mRows.Count = 0 Then Exit Sub
        Dim intRow As Integer = Math.Max(mintRow, 0)
        Dim intCol As Integer = Math.Max(mintCol, 0)
        Select Case enmAction
            Case MKeyAction.LastRow
                intRow = mRows.Count - 1
            Case MKeyAction.FirstCol
                intCol = fncNextCol(intRow, -1)
            Case MKeyAction.NextCellWithWrap
                intCol = fncNextCol(intRow, intCol)
                If intCol < 0 Then
                    If intRow + 1 >= mRows.Count Then Exit Sub
                    intRow += 1
                    intCol = fncNextCol(intRow, -1)
                End If
                menmMove = MoveStatus.EnterKeyMove
        End Select
        mRows(intRow)(intCol).Ctrl.Focus()
        menmMove = MoveStatus.Other
    End Sub

    ''' <summary>The next cell after intCol in the row that takes the focus, or -1.</summary>
    Private Function fncNextCol(ByVal intRow As Integer, ByVal intCol As Integer) As Integer
        For intI As Integer = intCol + 1 To mData.Columns.Count - 1
            If mRows(intRow)(intI).Kind <> "Label" Then Return intI
        Next
        Return -1
    End Function

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        If Shortcuts.Map.ContainsKey(keyData) AndAlso mintRow >= 0 AndAlso mpnlBody.ContainsFocus Then
            For Each objAction As Object In Shortcuts.Map(keyData)
                If CInt(objAction) >= 0 Then KeyAction(CType(CInt(objAction), MKeyAction))
            Next
            Return True
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Sub subCell_Enter(ByVal sender As Object, ByVal e As EventArgs)
        Dim intPos() As Integer = CType(CType(sender, Control).Tag, Integer())
        mintRow = intPos(0)
        mintCol = intPos(1)
        mpnlBody.ScrollControlIntoView(CType(sender, Control))
        If HighlightEditText AndAlso TypeOf sender Is TextBox Then CType(sender, TextBox).SelectAll()
        ' Removing the focused row moves the focus on to another cell; only a cell the user enters
        ' raises EnterEdit.
        If Not mblnBusy Then RaiseEvent EnterEdit(Me, New MEnterEditEventArgs)
    End Sub

    Private Sub subCell_Validating(ByVal sender As Object, ByVal e As CancelEventArgs)
        If mblnBusy Then Exit Sub
        Dim args As New MLeaveCellEventArgs(menmMove)
        RaiseEvent LeaveCell(Me, args)
        e.Cancel = args.Cancel
    End Sub

    Private Sub subNumber_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        If Not Char.IsDigit(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) Then e.Handled = True
    End Sub

    Private Sub subButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        If menmEditType = EditType.ReadOnly Then Exit Sub
        mintRow = CType(CType(sender, Control).Tag, Integer())(0)
        mintCol = CType(CType(sender, Control).Tag, Integer())(1)
        RaiseEvent CellNotify(Me, New MCellNotifyEventArgs(CellNotifyEvents.ButtonClick))
    End Sub
End Class
