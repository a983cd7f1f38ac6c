Namespace Global.NnsTextBox
    ''' <summary>
    ''' The input box of the programs. Numeric and date boxes take digits only; leaving a box checks
    ''' its value against NnsMinValue..NnsMaxValue (a date box also turns eight digits into NnsFormat
    ''' and refuses a date that doesn't exist), shows NnsMsg and keeps the focus.
    ''' </summary>
    Public Class NnsTextBox
        Inherits System.Windows.Forms.TextBox

        Public Enum USE_MODE
            NUMERIC
            [DATE]
        End Enum

        Public Enum CHAR_MODE
            [INTEGER]
        End Enum

        ''' <summary>Off: no box checks its value on leaving.</summary>
        Public Shared NnsExitCheckSh As Boolean = True

        Public Property NnsMode As USE_MODE
        Public Property NnsCharMode As CHAR_MODE
        Public Property NnsDecimal As Integer
        Public Property NnsDefault As String
        Public Property NnsErrValue As Boolean
        Public Property NnsExitCheck As Boolean = True
        Public Property NnsFormat As String = ""
        Public Property NnsMaxByte As Integer
        Public Property NnsMaxValue As Decimal
        Public Property NnsMinValue As Decimal
        Public Property NnsMsg As String
        Public Property NnsNextFocus As Boolean
        Public Property NnsOnlyChar As String
        Public Property NnsSelAll As Boolean
        Public Property Nnsﾏｲﾅｽ As Boolean

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            If Not Char.IsDigit(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) AndAlso
               Not (NnsMode = USE_MODE.DATE AndAlso e.KeyChar = "/"c) AndAlso Not (Nnsﾏｲﾅｽ AndAlso e.KeyChar = "-"c) Then
                e.Handled = True
            End If
            MyBase.OnKeyPress(e)
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.KeyCode = Keys.Return AndAlso NnsNextFocus AndAlso FindForm() IsNot Nothing Then
                e.SuppressKeyPress = True
                FindForm().SelectNextControl(Me, True, True, True, True)
            End If
        End Sub

        Protected Overrides Sub OnEnter(ByVal e As EventArgs)
            MyBase.OnEnter(e)
            If NnsSelAll Then SelectAll()
        End Sub

        Protected Overrides Sub OnValidating(ByVal e As System.ComponentModel.CancelEventArgs)
            NnsErrValue = False
            If NnsExitCheck AndAlso NnsExitCheckSh AndAlso Text.Trim <> "" AndAlso Not fncCheckValue() Then
                NnsErrValue = True
                MessageBox.Show(NnsMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                SelectAll()
                e.Cancel = True
            End If
            MyBase.OnValidating(e)
        End Sub

        ''' <summary>True when the text is a number in range (a date box: an existing date, then formatted).</summary>
        Private Function fncCheckValue() As Boolean
            Dim strNum As String = Text.Trim.Replace("/", "")
            If Not IsNumeric(strNum) Then Return False
            Dim decValue As Decimal = CDec(strNum)
            If decValue < NnsMinValue OrElse NnsMaxValue < decValue Then Return False
            If NnsMode = USE_MODE.DATE Then
                If strNum.Length <> 8 Then Return False
                Dim strDate As String = Format(CLng(strNum), NnsFormat)
                If Not IsDate(strDate) Then Return False
                Text = strDate
            End If
            Return True
        End Function
    End Class
End Namespace
