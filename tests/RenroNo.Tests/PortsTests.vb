Imports RenroNo

Public Class PortsTests

    <Fact>
    Public Sub PortsOfThePrintServerAreListedByName()
        ' The button sits on the tab that Form1_Load removes, so its handler is called directly.
        GetType(Form1).GetMethod("btn_ShowTPPorts_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(RenroNo.My.MyProject.Forms.Form1, {Nothing, EventArgs.Empty})
        Dim Form As ShowTPPorts = RenroNo.My.MyProject.Forms.ShowTPPorts
        Application.DoEvents()
        Dim Rows = Form.LV_TPPorts.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & "|" & i.SubItems(1).Text & "|" & i.SubItems(2).Text).ToArray()
        Assert.Equal({"ThinPort:|TCP/IP|1024", "ThinPort_LPD:|LPD|Disabled", "TPVC_Gateway:|VCG|Disabled"}, Rows)
        Form.Close()
    End Sub

    <Fact>
    Public Sub PortsOfAnotherServerAreRead()
        TPPorts.GetTPPorts("clusternode1")
        Assert.Equal("ClusterPort1:", TPPorts.TPPortCollection.Single().Name)
    End Sub
End Class
