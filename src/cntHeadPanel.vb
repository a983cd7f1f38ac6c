Namespace Global.cntHaedPanel
    ''' <summary>
    ''' The header of the programs: 0 title, 1 company name, 2 version, 3/4 store label and number,
    ''' 5/6 terminal label and number, 7/8/9 clerk label, code and name.
    ''' </summary>
    Public Class cntHeadPanel
        Inherits UserControl
        ''' <summary>
        ''' Set these, then call mcntHP_Disp; the labels do not change on their own.
        ''' </summary>
        Public mcntHP_NAME(9) As String
        Private ReadOnly mlbl(9) As Label

        Public Sub New()
            ' Each row gives x, y, width and height for the label with the same index.
            Dim intBounds(,) As Integer = {{4, 8, 600, 36}, {620, 8, 270, 20}, {900, 8, 110, 20}, {620, 36, 70, 20}, {690, 36, 60, 20},
                                          {760, 36, 70, 20}, {830, 36, 60, 20}, {620, 60, 70, 20}, {690, 60, 60, 20}, {760, 60, 250, 20}}
            For intI As Integer = 0 To 9
                mlbl(intI) = New Label With {.AutoSize = False}
                mlbl(intI).SetBounds(intBounds(intI, 0), intBounds(intI, 1), intBounds(intI, 2), intBounds(intI, 3))
                Controls.Add(mlbl(intI))
            Next
            mlbl(0).Font = New Font(Font.FontFamily, 18, FontStyle.Bold)
        End Sub

        ''' <summary>
        ''' Only clears the texts; the labels keep showing the old ones until mcntHP_Disp runs.
        ''' </summary>
        Public Sub mcntHP_Init()
            For intI As Integer = 0 To 9
                mcntHP_NAME(intI) = ""
            Next
        End Sub

        Public Sub mcntHP_Disp()
            For intI As Integer = 0 To 9
                mlbl(intI).Text = mcntHP_NAME(intI)
            Next
        End Sub
    End Class
End Namespace
