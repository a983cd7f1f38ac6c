Namespace Global.FrmPassWard
    ''' <summary>
    ''' The password dialog: OK keeps what was typed in mintPassWord and closes with Yes when it is
    ''' the password of the clerk last checked (gobjTanto), No otherwise; cancel closes with No.
    ''' </summary>
    Public Class frmPassW
        Inherits Form
        ''' <summary>
        ''' 0 after each ShowDialog until OK is pressed, then the number typed, so the caller can
        ''' read it even when the result is No.
        ''' </summary>
        Public mintPassWord As Integer
        ''' <summary>
        ''' The eight-digit limit matches NnsMaxValue, so any value the box accepts fits in an
        ''' Integer.
        ''' </summary>
        Private ReadOnly mtxtPass As New NnsTextBox.NnsTextBox With {.NnsMaxValue = 99999999, .MaxLength = 8, .PasswordChar = "*"c}

        Public Sub New()
            Text = "パスワード入力"
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterScreen
            ClientSize = New Size(260, 90)
            Dim btnOK As New Button With {.Text = "OK"}
            ' Only this button carries a DialogResult; OK sets its result in btnOK_Click instead.
            Dim btnCancel As New Button With {.Text = "キャンセル", .DialogResult = DialogResult.No}
            Dim lbl As New Label With {.Text = "パスワード:", .TextAlign = ContentAlignment.MiddleRight}
            lbl.SetBounds(8, 12, 90, 22)
            mtxtPass.SetBounds(100, 12, 140, 22)
            btnOK.SetBounds(60, 52, 80, 26)
            btnCancel.SetBounds(150, 52, 90, 26)
            AddHandler btnOK.Click, AddressOf btnOK_Click
            Controls.AddRange({lbl, mtxtPass, btnOK, btnCancel})
            AcceptButton = btnOK
            CancelButton = btnCancel
        End Sub

        ''' <summary>
        ''' Shadows hides Form.ShowDialog, so the reset runs only when the call is made through a
        ''' frmPassW reference.
        ''' </summary>
        Public Shadows Function ShowDialog() As DialogResult
            mintPassWord = 0
            mtxtPass.Text = ""
            ActiveControl = mtxtPass
            Return MyBase.ShowDialog()
        End Function

        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs)
            ' fncCheck_CInt gives 0 for empty text, so an empty entry matches only a clerk whose
            ' password is 0.
            mintPassWord = fncCheck_CInt(mtxtPass.Text)
            ' gobjTanto must hold the clerk read by fncTANTO_Check; setting DialogResult closes
            ' the modal dialog.
            DialogResult = If(mintPassWord = gobjTanto.mintPassWord, DialogResult.Yes, DialogResult.No)
        End Sub
    End Class
End Namespace
