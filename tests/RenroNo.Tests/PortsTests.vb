Imports RenroNo

Public Class PortsTests

    <Fact>
    Public Sub PortsOfThePrintServerAreListedByName()
        TPPorts.GetTPPorts()
        Dim Form As ShowTPPorts = RenroNo.My.MyProject.Forms.ShowTPPorts
        Assert.Equal(3, TPPorts.TPPortCollection.Count)
        Form.Show()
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
