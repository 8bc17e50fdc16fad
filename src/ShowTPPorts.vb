Imports System.Collections
Imports System.Windows.Forms
Imports System.Text.RegularExpressions


Public Class ShowTPPorts
    Dim lvwColumnSorter As ListViewColumnSorter
    ''' <summary>
    ''' This must equal the initial TB_Search text from the designer, or the first Enter will not
    ''' clear the box.
    ''' </summary>
    Dim strDefaultSearchText As String = "Search for DalroTo Ports..."
    Public ServerAddress As String
    Public IsMSCluster As Boolean
    Private WithEvents TypeTimer As New Timers.Timer

    Public Delegate Sub BeginSearchDelegate()


    Private Sub ShowTPPorts_Load() Handles MyBase.Load
        Form1.SetWindowTheme(LV_TPPorts.Handle, "explorer", Nothing)

        ' Create an instance of a ListView column sorter and assign it 
        ' to the ListView control. 
        lvwColumnSorter = New ListViewColumnSorter()
        Me.LV_TPPorts.ListViewItemSorter = lvwColumnSorter

        'Add avaiable TPPorts to the Listview
        Me.AddTPPorts(Me.ServerAddress)
    End Sub

    Public Sub AddTPPorts(ByVal ServerAddress As String)
        LV_TPPorts.Items.Clear()
        ' This rebuilds only from what TPPortCollection already holds and ignores the current
        ' filter text.
        For Each TPPort As TPPort In TPPorts.TPPortCollection
            AddTPPortToListView(TPPort, New ListViewItem)
        Next
    End Sub

    Private Sub AddTPPortToListView(ByVal TPPort As TPPort, ByVal LVItem As ListViewItem)

        LVItem.ImageIndex = 0
        LVItem.Text = TPPort.Name

        ' Protocol codes are 1 for TCP/IP, 2 for virtual channel (VCG or VCP, depending on
        ' IsVCGPort) and 3 for LPD. Any other code adds no sub item, so every later value shifts
        ' one column to the left.
        Select Case TPPort.Protocol
            Case 1
                LVItem.SubItems.Add("TCP/IP")
            Case 2
                If TPPort.IsVCGPort Then
                    LVItem.SubItems.Add("VCG")
                Else
                    LVItem.SubItems.Add("VCP")
                End If
            Case 3
                LVItem.SubItems.Add("LPD")
        End Select

        'Add Bandwidth to Listview
        If TPPort.BandwidthCtrlEnabled Then
            LVItem.SubItems.Add(TPPort.Bandwidth)
        Else
            LVItem.SubItems.Add("Disabled")
        End If

        LVItem.SubItems.Add(TPPort.PackageSize)
        LVItem.SubItems.Add(TPPort.LogJobStatistic)
        LVItem.SubItems.Add(TPPort.UseEncryption)
        LVItem.SubItems.Add(TPPort.UseBilling)
        LVItem.SubItems.Add(TPPort.DeleteErrJobs)

        Me.LV_TPPorts.Items.Add(LVItem)
    End Sub
    ' Click event handler is raised when the user clicks on a column header in ListView
    ' Note: This event is raised even if the header is disabled
    'This event handler implements sort functionality for the control
    Private Sub LV_TPPorts_ColumnClick(ByVal sender As Object, ByVal e As ColumnClickEventArgs) Handles LV_TPPorts.ColumnClick
        ' Determine whether the column is the same as the last column clicked.
        If e.Column = lvwColumnSorter.SortColumn Then
            ' Reverse the current sort direction for this column.
            If lvwColumnSorter.Order = SortOrder.Ascending Then
                lvwColumnSorter.Order = SortOrder.Descending
            Else
                lvwColumnSorter.Order = SortOrder.Ascending
            End If
        Else
            ' Set the column number that is to be sorted; default to ascending.
            lvwColumnSorter.SortColumn = e.Column
            lvwColumnSorter.Order = SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        Me.LV_TPPorts.Sort()
    End Sub

    ' Fires when it acquires focus.
    Private Sub TB_Search_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TB_Search.Enter
        If TB_Search.Text = strDefaultSearchText Then
            TB_Search.Text = ""
            ' Changing forcolor.
            TB_Search.ForeColor = Color.Black
        End If
    End Sub
    ' Fires when control loses focus.
    Private Sub TB_Search_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TB_Search.Leave
        If TB_Search.Text = "" Then
            TB_Search.Text = strDefaultSearchText
            ' Changing forecolor.
            TB_Search.ForeColor = Color.DimGray
        End If
    End Sub

    'Searches for TPPorts in the Listview
    Private Sub TB_Search_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TB_Search.TextChanged
        ' Each keystroke restarts the timer, so the search runs once, 500 ms after the last
        ' change.
        TypeTimer.Interval = 500  ' it's in milliseconds
        ' only trigger the Elapsed event once
        TypeTimer.AutoReset = False
        ' stop if it's already running so we don't trigger the Elapsed event before its time
        TypeTimer.Stop()
        ' start timing
        TypeTimer.Start()
    End Sub


    Private Sub TypeTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles TypeTimer.Elapsed
        If Me.InvokeRequired Then
            ' Marshalls the call onto the GUI thread, from the thread that raised the elapsed event.
            Me.Invoke(New BeginSearchDelegate(AddressOf BeginSearch))
        Else
            BeginSearch()
        End If
    End Sub

    Private Sub BeginSearch()
        ' Leave puts the placeholder back, which raises TextChanged and then a search. This check
        ' stops that search from clearing the list or using the placeholder as a pattern.
        If Not TB_Search.Text = strDefaultSearchText Then
            LV_TPPorts.Items.Clear()
            LV_TPPorts.BeginUpdate()

            'Add all entries if search field is empty

            If TB_Search.Text.Length = 0 Then
                TB_Search.BackColor = Color.White
                pb_TPPortsWarning.Visible = False
                label_TPPortsWarning.Visible = False
                Me.AddTPPorts(Me.ServerAddress)
            Else
                'Check if the regular expression is valid or not
                Try
                    ' The search text is a regular expression, not a literal, and it matches
                    ' anywhere in the name unless anchored. For example, "." matches every port.
                    Dim regexObj As Regex = New Regex(TB_Search.Text,
                            RegexOptions.IgnoreCase)
                    'Add matching entries to the list view
                    For Each TPPort As TPPort In TPPorts.TPPortCollection
                        If regexObj.IsMatch(TPPort.Name) Then
                            Me.AddTPPortToListView(TPPort,
                                                   New ListViewItem)
                        End If
                    Next
                Catch ex As Exception
                    ' The Regex constructor throws on an invalid pattern. Because the list was
                    ' cleared first, it stays empty while the warning is shown.
                    TB_Search.BackColor = Color.MistyRose
                    pb_TPPortsWarning.Visible = True
                    label_TPPortsWarning.Visible = True
                End Try
            End If
            LV_TPPorts.EndUpdate()
        End If
    End Sub
    ' This trackbar controls the value of the bandwidth textbox
    'When running the Bandwidth control of each TPport this according value gets set
    Private Sub TrackBar_Bandwidth_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar_Bandwidth.Scroll
        ' Setting the text raises TB_Bandwidth_TextChanged, which writes the same value back to
        ' the slider.
        Me.TB_Bandwidth.Text = Me.TrackBar_Bandwidth.Value
    End Sub

    Private Sub TB_Bandwidth_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TB_Bandwidth.TextChanged
        Dim BandwidthValue As Integer
        ' Text that is not a number, or is outside the slider's 1..10000 range, stays in the box
        ' without moving the slider. For example, "20000" leaves the slider where it is.
        If Integer.TryParse(Me.TB_Bandwidth.Text, BandwidthValue) AndAlso BandwidthValue >= Me.TrackBar_Bandwidth.Minimum AndAlso BandwidthValue <= Me.TrackBar_Bandwidth.Maximum Then
            Me.TrackBar_Bandwidth.Value = BandwidthValue
        End If
    End Sub


    Private Sub btn_Connect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Connect.Click
        ServerAddress = TB_ServerAddress.Text
        TPPorts.GetTPPorts(ServerAddress)
        Me.AddTPPorts(ServerAddress)
    End Sub

    Private Sub CB_IsMSCluster_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CB_IsMSCluster.CheckedChanged
        'If checkbox isChecked then connecting to MS Cluster is possible (MS Cluster must Installed and Configured also
        If CB_IsMSCluster.Checked = True Then
            Me.IsMSCluster = True
            btn_Connect.Enabled = True
            TB_ServerAddress.Enabled = True
        Else
            Me.IsMSCluster = False
            btn_Connect.Enabled = False
            TB_ServerAddress.Enabled = False
        End If
    End Sub

    Private Sub LV_TPPorts_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LV_TPPorts.ItemSelectionChanged
        If Me.LV_TPPorts.SelectedItems.Count > 0 Then
            ' Only the first selected item drives the settings panels.
            Dim SelectedName = Me.LV_TPPorts.SelectedItems(0).Text

            ' This relies on the item text equalling a port name exactly, case included. With
            ' duplicate names, only the first port in the collection is used.
            Dim TPPort As TPPort = TPPorts.TPPortCollection.Find(Function(Port As TPPort) _
                Port.Name.Equals(SelectedName))
            'Assign Protocol selected in listview possible values 1|2|3
            Select Case TPPort.Protocol

                Case 1
                    Me.RB_ProtocolTCP.Checked = True
                Case 2
                    If TPPort.IsVCGPort Then
                        Me.RB_ProtocolVCG.Checked = True
                    Else
                        Me.RB_ProtocolVCP.Checked = True
                    End If
                Case 3
                    Me.RB_ProtocolLPD.Checked = True
            End Select

            'Set Package size from registry value
            Select Case TPPort.PackageSize
                ' Thresholds run from high to low, so the first match wins. For example, 100000
                ' maps to step 2. Below 32000 no case matches, and the slider keeps the value from
                ' the previously selected port.
                Case Is >= 512000
                    Me.TrackBar_PackageSize.Value = 5
                Case Is >= 256000
                    Me.TrackBar_PackageSize.Value = 4
                Case Is >= 128000
                    Me.TrackBar_PackageSize.Value = 3
                Case Is >= 64000
                    Me.TrackBar_PackageSize.Value = 2
                Case Is >= 32000
                    Me.TrackBar_PackageSize.Value = 1
            End Select

            ' Bandwidth control settings are set if neccessary
            If TPPort.BandwidthCtrlEnabled Then
                Me.CB_BandwidthControl.Checked = True
            Else
                Me.CB_BandwidthControl.Checked = False
            End If
            'Set Bandwidth Value to textbox, which moves the TrackBar when in range (TB_Bandwidth_TextChanged)
            Me.TB_Bandwidth.Text = TPPort.Bandwidth

            'Encrypt Print Data setting is set if neccessary
            Me.CB_UseEncryption.Checked = TPPort.UseEncryption

            'Queue Manager setting is set if neccessary
            If TPPort.DeleteErrJobs Then
                ' The Queue Manager box is shown as the inverse of DeleteErrJobs.
                Me.CB_UseQueueManager.Checked = False
            Else
                Me.CB_UseQueueManager.Checked = True
            End If

        End If
    End Sub

    Private Sub btn_ApplyChangestoAllPorts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ApplyChangestoAllPorts.Click
        For Each LVItem As Object In Me.LV_TPPorts.Items

        Next
    End Sub


    Private Sub OpenOnlineHelp()
        System.Diagnostics.Process.Start("http://docs.example/help/en/users.htm")
    End Sub

    Private Sub CloseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click
        Me.Close()
    End Sub
End Class
