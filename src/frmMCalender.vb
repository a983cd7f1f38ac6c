''' <summary>The calendar: picking a day keeps it in mdatDate and sets mblnOutFlag.</summary>
Public Class frmMCalender
    Inherits Form
    Public mblnOutFlag As Boolean
    Public mdatDate As Date
    Private ReadOnly mcal As New MonthCalendar With {.MaxSelectionCount = 1}

    Public Sub New()
        Text = "カレンダー"
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        StartPosition = FormStartPosition.CenterScreen
        KeyPreview = True
        Controls.Add(mcal)
        ClientSize = mcal.Size
        ' Selecting a day with the mouse and pressing Enter both end in subPick, so both store the
        ' date and set the flag in the same way.
        AddHandler mcal.DateSelected, Sub(sender, e) subPick()
    End Sub

    Public Shadows Function ShowDialog() As DialogResult
        ' Shadows hides Form.ShowDialog only for calls made through a frmMCalender reference, and
        ' a call through a Form variable skips SetDate.
        mcal.SetDate(mdatDate)
        Return MyBase.ShowDialog()
    End Function

    Private Sub subPick()
        mdatDate = mcal.SelectionStart
        mblnOutFlag = True
        Close()
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        If e.KeyCode = Keys.Return Then subPick()
        ' Escape closes without setting mblnOutFlag, so a caller that clears the flag first sees
        ' that no day was picked.
        If e.KeyCode = Keys.Escape Then Close()
        MyBase.OnKeyDown(e)
    End Sub
End Class
