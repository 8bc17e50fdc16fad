''' <summary>
''' Reads the ports and opens the ports window. It then checks that connecting with the cluster box
''' checked lists only the other server's ports, and that selecting each port fills in the protocol,
''' package size and bandwidth controls.
''' </summary>
Public Class PortsTests

    <Fact>
    Public Sub ConnectListsThePortsOfAnotherServer()
        RenroNo.TPPorts.GetTPPorts()
        Dim Form As RenroNo.ShowTPPorts = RenroNo.My.MyProject.Forms.ShowTPPorts
        Form.Show()
        Form.CB_IsMSCluster.Checked = True
        Form.TB_ServerAddress.Text = "clusternode1"
        Form.btn_Connect.PerformClick()
        Assert.Equal({"ClusterPort1:"}, Form.LV_TPPorts.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray())
        Form.Close()
    End Sub

    <Fact>
    Public Sub SelectingEachPortSetsItsSettings()
        RenroNo.TPPorts.GetTPPorts()
        Dim Form As RenroNo.ShowTPPorts = RenroNo.My.MyProject.Forms.ShowTPPorts
        Form.Show()
        Dim Settings As New List(Of String)
        For Each Item As ListViewItem In Form.LV_TPPorts.Items
            Item.Selected = True
            Settings.Add(String.Join("|", Form.RB_ProtocolTCP.Checked, Form.RB_ProtocolLPD.Checked, Form.RB_ProtocolVCG.Checked, Form.TrackBar_PackageSize.Value, Form.TB_Bandwidth.Text, Form.TrackBar_Bandwidth.Value))
            ' Deselecting each row before the next selection leaves only one port selected at a
            ' time.
            Item.Selected = False
        Next
        ' For example, the first port is TCP with package size 2 and bandwidth 1024.
        Assert.Equal({"True|False|False|2|1024|1024", "False|True|False|1|0|1024", "False|False|True|1|0|1024"}, Settings)
        Form.Close()
    End Sub
End Class
