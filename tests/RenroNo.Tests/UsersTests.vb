''' <summary>
''' The DalroTo Users window (TPUsers) against the test machine's directory: the 120 sample users of
''' start-ldap.sh --generate-users, 84 of whom hold one of the 100 licences the license server grants.
''' </summary>
Public Class UsersTests

    ''' <summary>
    ''' TPUsers with its users fetched: shown the first time, refreshed after that. Its
    ''' BackgroundWorker reports to this thread, as to the program's UI thread.
    ''' </summary>
    Private Shared Function UsersWindow() As RenroNo.TPUsers
        ' Without this context, the window's BackgroundWorker events would run on pool threads
        ' instead of inside Pump.
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        Dim Form As RenroNo.TPUsers = RenroNo.My.MyProject.Forms.TPUsers
        ' The first call shows the window and later calls refresh it. Either way the Refresh item
        ' is disabled until the users have been fetched.
        If Form.Visible Then Form.TSM_Refresh.PerformClick() Else Form.Show()
        ScanTests.Pump(Function() Form.TSM_Refresh.Enabled)
        Return Form
    End Function

    ''' <summary>
    ''' The row of a disabled user who was never enabled (no licence, no enabled time), selected.
    ''' </summary>
    Private Shared Function NeverEnabledUser(Form As RenroNo.TPUsers) As RenroNo.TPUser
        ' Takes the first matching user in list order. Removed users are excluded.
        Dim User = Form.TPUserList.First(Function(u) u.ADSI_UserStatus = 4 And u.ADSI_EnabledDate = Date.MinValue And Not u.ADSI_IsUserRemoved)
        ' Clearing first leaves this user as the only selected row.
        Form.LV_LicUsers.SelectedItems.Clear()
        ' Rows are matched through their Tag, which holds the user's object ID.
        Form.LV_LicUsers.Items.Cast(Of ListViewItem).Single(Function(i) i.Tag = User.ADSI_ObjectID).Selected = True
        Return User
    End Function

    ''' <summary>
    ''' dalroto-tpuserenabled of the user's entry as slapd holds it.
    ''' </summary>
    Private Shared Function DirectoryValue(User As RenroNo.TPUser) As String
        Dim Port = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\DalroTo\CCLUCS").GetValue("LDAPPort")
        Dim Dn = User.ADSI_ObjectPath.Substring(User.ADSI_ObjectPath.IndexOf("/"c, 7) + 1)
        ' -x binds simply, -LLL prints plain LDIF and -s base reads only that one entry.
        Dim Search = Process.Start(New ProcessStartInfo("ldapsearch", $"-x -LLL -H ldap://127.0.0.1:{Port} -s base -b ""{Dn}"" dalroto-tpuserenabled") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' Output is read to the end before waiting, so the search cannot stall on a full output
        ' pipe.
        Dim Output = Search.StandardOutput.ReadToEnd()
        Search.WaitForExit()
        ' The attribute line reads "name: value", and the part after the space is returned.
        Return Output.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Single(Function(l) l.StartsWith("dalroto-tpuserenabled:")).Split(" "c)(1)
    End Function

    <Fact>
    Public Sub UsersAreListedInPagesOfAHundredWithCountsAndLicencesUsed()
        Dim Form = UsersWindow()
        Assert.Equal(120, Form.TPUserList.Count)
        Assert.Equal(100, Form.LV_LicUsers.Items.Count)
        Assert.Equal("Page 1 of 2", Form.Label_Page.Text)
        ' The three state counts add up to all users: 72 + 36 + 12 = 120.
        Assert.Equal({"Users: 1 - 100 of 120", "Enabled Users: 72", "Disabled Users: 36", "Removed Users: 12", "84"},
                     {Form.TS_StatusLabelOverallItems.Text, Form.TS_SL_EnabledCount.Text, Form.TS_SL_DisabledCount.Text, Form.TS_SL_BlockedCount.Text, Form.Label_LicensesUsedValue.Text})
        Form.btn_PageNext.PerformClick()
        ' The second page holds the remaining 120 − 100 = 20 users.
        Assert.Equal(20, Form.LV_LicUsers.Items.Count)
        Assert.Equal("Users: 101 - 120 of 120", Form.TS_StatusLabelOverallItems.Text)
    End Sub

    <Fact>
    Public Sub SecondClickOnAColumnPagesAllUsersInDescendingOrder()
        Dim Form = UsersWindow()
        ' The column-click handler is private, so reflection calls it as a click would.
        Dim ColumnClick = GetType(RenroNo.TPUsers).GetMethod("LV_LicUsers_ColumnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ColumnClick.Invoke(Form, {Form.LV_LicUsers, New ColumnClickEventArgs(0)})
        ' The second click on the same column reverses the order. The whole of TPUserList is
        ' checked, not only the visible page.
        ColumnClick.Invoke(Form, {Form.LV_LicUsers, New ColumnClickEventArgs(0)})
        Dim Names = Form.TPUserList.Select(Function(u) u.ADSI_DisplayName).ToList()
        Assert.Equal(Names.OrderByDescending(Function(n) n, StringComparer.CurrentCulture), Names)
    End Sub

    <Fact>
    Public Sub EnablingIsRefusedOnceAnEnableTakesTheLastLicence()
        Dim Form = UsersWindow()
        ' The licence usage that the test WMI repository reports is a text file; its contents are
        ' kept so they can be restored in Finally.
        Dim Usage = Path.Combine(Environment.GetEnvironmentVariable("WMI_REPOSITORY"), "localhost", "root", "DalroTo", "DalroTo_LicenseUsage.txt")
        Dim Granted = File.ReadAllText(Usage)
        Dim Refusal As String = Nothing
        ' Closes the message box that refuses, keeping its title.
        Dim Closer As New Windows.Forms.Timer With {.Interval = 200, .Enabled = True}
        AddHandler Closer.Tick, Sub()
                                    Dim Box = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(F) F.Text = "Not enough licenses.")
                                    If Box IsNot Nothing Then Refusal = Box.Text : Box.Close()
                                End Sub
        ' Two users without a licence selected at once.
        Dim First = NeverEnabledUser(Form)
        Dim Second = Form.TPUserList.First(Function(u) u.ADSI_UserStatus = 4 And u.ADSI_EnabledDate = Date.MinValue And Not u.ADSI_IsUserRemoved And u IsNot First)
        ' The second user is added to the selection, so two rows are selected when Enable runs.
        Form.LV_LicUsers.Items.Cast(Of ListViewItem).Single(Function(i) i.Tag = Second.ADSI_ObjectID).Selected = True
        Try
            ' The license server grants one licence more than the 84 in use: the first enable takes it.
            File.WriteAllText(Usage, Granted.Replace("OverallLicenses:sint32=100", "OverallLicenses:sint32=85"))
            Form.TSMEnableSelectedUsers.PerformClick()
            Assert.Equal({"Not enough licenses.", "85"}, {Refusal, Form.Label_LicensesUsedValue.Text})
            ' Which of the two users got the licence is not fixed, so the two directory values are
            ' sorted before they are compared.
            Assert.Equal({"FALSE", "TRUE"}, {DirectoryValue(First), DirectoryValue(Second)}.OrderBy(Function(v) v))
        Finally
            Closer.Dispose()
            File.WriteAllText(Usage, Granted)
            ' Disabling writes both users back as the other tests expect them.
            Form.TSMDisableSelectedUsers.PerformClick()
        End Try
    End Sub

    <Fact>
    Public Sub UsersHiddenByAStateBoxTakeNoPlaceOnAnyPage()
        Dim Form = UsersWindow()
        ' Hiding removed users takes all 12 of them out of paging: 120 − 12 = 108 users remain,
        ' filling page one with 100 and page two with 8.
        Form.CB_BlockedUsers.Checked = False
        Try
            Assert.Equal({"100", "Page 1 of 2", "Users: 1 - 100 of 108 (filtered)", "Removed Users: 0"},
                         {Form.LV_LicUsers.Items.Count.ToString(), Form.Label_Page.Text, Form.TS_StatusLabelOverallItems.Text, Form.TS_SL_BlockedCount.Text})
            Form.btn_PageNext.PerformClick()
            ' The enabled and disabled counts stay the same, while the removed count drops to 0.
            Assert.Equal({"8", "Page 2 of 2", "Users: 101 - 108 of 108", "Enabled Users: 72", "Disabled Users: 36", "Removed Users: 0"},
                         {Form.LV_LicUsers.Items.Count.ToString(), Form.Label_Page.Text, Form.TS_StatusLabelOverallItems.Text, Form.TS_SL_EnabledCount.Text, Form.TS_SL_DisabledCount.Text, Form.TS_SL_BlockedCount.Text})
        Finally
            ' Ticking the box again restores the full list for the other tests.
            Form.CB_BlockedUsers.Checked = True
        End Try
    End Sub

    <Fact>
    Public Sub DateEnabledColumnSortsByDate()
        Dim Form = UsersWindow()
        Dim ColumnClick = GetType(RenroNo.TPUsers).GetMethod("LV_LicUsers_ColumnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ' Column 5 holds the date a user was enabled; one click sorts it in ascending order.
        ColumnClick.Invoke(Form, {Form.LV_LicUsers, New ColumnClickEventArgs(5)})
        ' Blank cells are skipped, and CDate parses the rest with the current culture, so the
        ' check only holds if they are compared as dates rather than as text.
        Dim Dates = Form.LV_LicUsers.Items.Cast(Of ListViewItem).Where(Function(i) i.SubItems(5).Text <> "").Select(Function(i) CDate(i.SubItems(5).Text)).ToList()
        Assert.Equal(Dates.OrderBy(Function(d) d), Dates)
    End Sub

    <Fact>
    Public Sub EnabledUserIsWrittenToTheDirectoryAndListedAfterRefresh()
        Dim Form = UsersWindow()
        Dim User = NeverEnabledUser(Form)
        Form.TSMEnableSelectedUsers.PerformClick()
        ' The directory must hold the change right after the click, before any refresh.
        Assert.Equal("TRUE", DirectoryValue(User))

        Form = UsersWindow()
        ' The user is looked up again by object path in the refreshed list.
        User = Form.TPUserList.Single(Function(u) u.ADSI_ObjectPath = User.ADSI_ObjectPath)
        Assert.True(User.ADSI_IsTPEnabled)
        ' One more enabled user than the 72 the fixture starts with.
        Assert.Equal("Enabled Users: 73", Form.TS_SL_EnabledCount.Text)

        ' Disabling writes the user back as the other tests expect it.
        Form.LV_LicUsers.SelectedItems.Clear()
        Form.LV_LicUsers.Items.Cast(Of ListViewItem).Single(Function(i) i.Tag = User.ADSI_ObjectID).Selected = True
        Form.TSMDisableSelectedUsers.PerformClick()
        Assert.Equal("FALSE", DirectoryValue(User))
    End Sub

    <Fact>
    Public Sub UserListIsExportedWithTheChosenLogoOrAsCsv()
        Dim Form = UsersWindow()
        Dim Report = Path.Combine(Environment.GetEnvironmentVariable("RENRONO_MACHINE"), "UserExport.mht")
        RenroNo.CreateUserListReport.CustomLogo = New Drawing.Bitmap(40, 20)
        ' The name mixes non-ASCII letters with &, < and >, which the page has to escape.
        Form.TPUserList(0).ADSI_DisplayName = "Ольга Smirnova & Co <Sales>"
        RenroNo.CreateUserListReport.CreateUserListReportInvoke(False, True, 1, Report)
        Dim Mht = File.ReadAllText(Report)
        ' The name as text of the page, in UTF-8 as declared, with the MIME header first.
        Assert.Contains("Ольга Smirnova & Co <Sales>", Net.WebUtility.HtmlDecode(Mht))
        ' The raw angle brackets must not appear in the page, so the name was HTML-encoded.
        Assert.DoesNotContain("<Sales>", Mht)
        Assert.Contains("charset=""utf-8""", Mht)
        Assert.Equal(AscW("M"c), File.ReadAllBytes(Report)(0))
        ' Counts the image rows: removing every copy of the 15-character marker shortens the text
        ' by 15 for each one. For example, 1800 characters fewer means 120 rows, one for each
        ' user.
        Assert.Equal(120, (Mht.Length - Mht.Replace("<tr><td><p><IMG", "").Length) \ "<tr><td><p><IMG".Length)
        ' The logo part's body must be the base64 that ImageConverter produces for the custom
        ' logo, placed directly after the blank line that ends the part's header.
        Assert.Contains("Content-Location: file:///C:/res/Logo.png" & vbNewLine & vbNewLine & RenroNo.ImageConverter.ImageToBase64String(RenroNo.CreateUserListReport.CustomLogo), Mht)

        RenroNo.CreateUserListReport.CreateUserListReportInvoke(False, False, 2, Path.ChangeExtension(Report, "csv"))
        Dim Csv = File.ReadAllLines(Path.ChangeExtension(Report, "csv"))
        ' One header line plus one line for each of the 120 users.
        Assert.Equal(121, Csv.Length)
        ' The first user row's fields are separated by semicolons.
        Assert.StartsWith("Anonymous User 0;Domain/Anonymous User 0;S-1-5-21-", Csv(1))
    End Sub
End Class
