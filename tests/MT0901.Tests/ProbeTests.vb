Public Class ProbeTests
    <Fact>
    Sub Probe()
        UI.Run(Sub()
                   Dim frm = UI.StartForm()
                   frm.Activate() : frm.txtTenpo.Focus() : UI.Pump()
                   Console.WriteLine("active=" & frm.ActiveControl?.Name & " focused=" & frm.txtTenpo.Focused)
                   UI.Type("1", Keys.Return)
                   Console.WriteLine("tenpo=" & frm.txtTenpo.Text & " nm=" & frm.lblTenpoNM.Text & " active=" & frm.ActiveControl?.Name)
                   UI.Type("1001", Keys.Return)
                   Console.WriteLine("cust=" & frm.txt顧客.Text & " nm=" & frm.lbl顧客NM.Text & " active=" & frm.ActiveControl?.Name)
                   frm.Close()
               End Sub)
    End Sub
End Class
