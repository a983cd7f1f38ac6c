Namespace Global.cntFkeyPanel
    ''' <summary>
    ''' The function-key panel: twelve buttons showing F1-F12, or the shifted row F13-F24, and the
    ''' message line. A key is usable when mcntFPintF_FUNC(n) is True.
    ''' </summary>
    Public Class cntFkeyPanel
        Inherits UserControl
        ''' <summary>
        ''' These arrays are indexed by key number 1 to 24; element 0 belongs to no button. Set them
        ''' and then call cntsubFP_Disp to show them.
        ''' </summary>
        Public mcntFPintF_FUNC(24) As Boolean
        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        Public mcntFPstrMsg As String = ""
        ''' <summary>
        ''' The key number runs from 1 to 24 and already includes the shift.
        ''' </summary>
        Public Event cntFkey_Down(ByVal e As Integer)
        ''' <summary>
        ''' True when the pointer enters a button and False when it leaves.
        ''' </summary>
        Public Event cntFkey_Mouse(ByVal e As Boolean, ByVal intI As Integer)
        Private ReadOnly mbtn(12) As Button
        Private ReadOnly mlblMsg As New Label With {.BorderStyle = BorderStyle.Fixed3D, .TextAlign = ContentAlignment.MiddleLeft}
        ''' <summary>0 while F1-F12 show, 12 while the shifted row shows.</summary>
        Private mintShift As Integer

        Public Sub New()
            For intI As Integer = 1 To 12
                ' Tag holds the position from 1 to 12; the shift is added when the event is
                ' raised.
                mbtn(intI) = New Button With {.TabStop = False, .Tag = intI}
                ' Button 12 ends at x 1008, which matches the width of the message label.
                mbtn(intI).SetBounds(4 + (intI - 1) * 84, 4, 80, 56)
                ' mintShift is read at click time, so button 3 raises 15 while the shifted row is
                ' shown. A key that is not usable is disabled and raises no click.
                AddHandler mbtn(intI).Click, Sub(sender, e) RaiseEvent cntFkey_Down(CInt(CType(sender, Button).Tag) + mintShift)
                AddHandler mbtn(intI).MouseEnter, Sub(sender, e) RaiseEvent cntFkey_Mouse(True, CInt(CType(sender, Button).Tag) + mintShift)
                AddHandler mbtn(intI).MouseLeave, Sub(sender, e) RaiseEvent cntFkey_Mouse(False, CInt(CType(sender, Button).Tag) + mintShift)
                Controls.Add(mbtn(intI))
            Next
            mlblMsg.SetBounds(4, 64, 1004, 28)
            Controls.Add(mlblMsg)
        End Sub

        ''' <summary>
        ''' Clears every key but leaves the buttons as they are until cntsubFP_Disp runs.
        ''' </summary>
        Public Sub mcntFP_Init()
            For intI As Integer = 0 To 24
                mcntFPintF_FUNC(intI) = False
                mcntFPstrL_NAME(intI) = ""
                mcntFPstrB_NAME(intI) = ""
                mcntFPcolBColor(intI) = SystemColors.Control
                mcntFPcolFColor(intI) = SystemColors.ControlText
            Next
            mcntFPstrMsg = ""
        End Sub

        ''' <summary>1: the keys F1-F12; 2: the shifted row F13-F24; 5: the message line.</summary>
        Public Sub cntsubFP_Disp(ByVal intMode As Integer)
            If intMode = 5 Then
                mlblMsg.Text = mcntFPstrMsg
                Exit Sub
            End If
            ' Any mode other than 2 or 5 shows F1 to F12.
            mintShift = If(intMode = 2, 12, 0)
            For intI As Integer = 1 To 12
                Dim intF As Integer = intI + mintShift
                mbtn(intI).Text = mcntFPstrL_NAME(intF) & vbCrLf & mcntFPstrB_NAME(intF)
                ' An unusable key always shows the system colour, whatever colour was set for it.
                mbtn(intI).BackColor = If(mcntFPintF_FUNC(intF), mcntFPcolBColor(intF), SystemColors.Control)
                mbtn(intI).ForeColor = mcntFPcolFColor(intF)
                mbtn(intI).Enabled = mcntFPintF_FUNC(intF)
            Next
        End Sub

        ''' <summary>Raises cntFkey_Down for key n (n + 12 while the shifted row shows) when it is usable.</summary>
        Public Sub cntFkey_Down_Chk(ByVal intF As Integer)
            ' Numbers 13 to 24 pass through unchanged; while the shifted row is shown, F3 becomes
            ' 15.
            If intF <= 12 Then intF += mintShift
            If mcntFPintF_FUNC(intF) Then RaiseEvent cntFkey_Down(intF)
        End Sub

        Public Sub cntsubFP_Focus(ByVal intF As Integer)
            ' Keys 13 to 24 map onto the same buttons: 15 gives (14 Mod 12) + 1 = 3. intF is
            ' expected to be between 1 and 24.
            mbtn((intF - 1) Mod 12 + 1).Focus()
        End Sub
    End Class
End Namespace
