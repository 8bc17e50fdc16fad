' Lists the directory users that carry the product's user-enabled attribute, lets an operator
' enable, disable, remove and recover them, and shows how many licences they take. Loading starts
' a BackgroundWorker whose DoWork marshals GetTPUsers onto Form1's thread. GetTPUsers queries
' LDAP, builds one TPUser per result in TPUserList, derives each user's status code and applies
' the licence cap, and RunWorkerCompleted then renders through AddLicUsers. AddLicUsers is where
' TPUserList becomes ListView rows, with checkbox filter, search filter and 100-row pages;
' sorting, filtering, searching, paging and the name toggle all call it again. The menu actions
' write to the directory, patch the matching TPUser and row in place, and shift the enabled,
' disabled and removed counters that UpdateLicenseUsage shows. RequestForCloseForm is shared by
' the closing handler, the fetch loop and the worker callbacks, so a close during a fetch waits
' for the loop to stop.
Imports System.Security.AccessControl
Imports System.Deployment.Application
Imports System.Text.RegularExpressions
Imports System.DirectoryServices
Imports System.Security.Principal
Imports System.Threading
Imports Microsoft.Win32
Imports System.Timers
Imports System.ComponentModel

''' <summary>
''' TPUserList is the model holding every fetched user, and the ListView is only a paged view of it.
''' Each row's Tag carries the user's ADSI_ObjectID, which is how every action handler finds the
''' TPUser behind a selected row.
''' </summary>
Public Class TPUsers

    ''' <summary>
    ''' Both lists get one entry (group and image index) for each row AddLicUsers adds. They are
    ''' emptied only by a refresh, so they keep growing across re-renders of the same data.
    ''' </summary>
    Dim LV_LicUserGroupList As New List(Of ListViewGroup)
    Dim LV_LicUserImageList As New List(Of Integer)
    ''' <summary>
    ''' Set by Ctrl+Alt+R and read only while fetching, where it keeps the time of day in
    ''' ADSI_EnabledDate instead of truncating it to the date, so it shows from the next refresh on.
    ''' </summary>
    Dim AdvancedMode As Boolean

    ''' <summary>
    ''' Results of the last LDAP query. It is Nothing while a fetch starts and after a failed query;
    ''' ProgressChanged reads its Count for the "x of y" label.
    ''' </summary>
    Public ResultCollection As SearchResultCollection
    Public LDAPPath As String
    ''' <summary>
    ''' Status bar counters. AddLicUsers recounts them from zero over the users that pass the
    ''' filters; the action handlers then shift them by one per changed row without a recount.
    ''' </summary>
    Public UsersEnabledCount As Integer = 0
    Public UsersDisabledCount As Integer = 0
    Public UsersRemovedCount As Integer = 0
    Dim lvwColumnSorter As ListViewColumnSorter
    ''' <summary>
    ''' One TPUser per directory result, cleared and refilled on each fetch. Its order is the
    ''' display order, because column clicks sort this list before AddLicUsers pages through it.
    ''' </summary>
    Public TPUserList As New List(Of TPUser)
    ''' <summary>
    ''' The same three group objects serve every render and every in-place row move, so rows can be
    ''' reassigned to them without creating new groups.
    ''' </summary>
    Dim LVTPUsers_Enabled As New ListViewGroup("Enabled Users")
    Dim LVTPUsers_Disabled As New ListViewGroup("Disabled Users")
    Dim LVTPUsers_Removed As New ListViewGroup("Removed Users")

    Public LicUsersDefaultSearchText As String = "Search for user account or SID..." ' Class state for user list filtering / search
    Private StatusLabelOverallItems As String = ""
    ''' <summary>
    ''' The action handlers pass these three fields to UpdateLicenseUsage, while AddLicUsers passes
    ''' its own local counts for the page it just built.
    ''' </summary>
    Private DisplayedResultsCount As Integer
    Private MatchResultCount As Integer
    Private maxResultItems As Integer

    ''' <summary>
    ''' Status column texts, chosen in AddLicUsers from ADSI_UserStatus: 0 no free licence left, 1
    ''' bound, 2 can be released, 3 blocked, 4 none assigned. The enable and disable handlers write
    ''' the same texts into rows directly; strADUserIdentity is the account text kept when a SID
    ''' can't be translated.
    ''' </summary>
    Public strLicUsedBoundStatus As String = "License used (bound)"
    Public strLicUsedReleaseStatus As String = "License used (can be released)"
    Public strNoLicAssignedStatus As String = "No license assigned"
    Public strBlockedStatus As String = "License blocked"
    Public strFreeLicenseMissingStatus As String = "Enabled, but no free licenses left"
    Public strADUserIdentity As String = "Identity couldn't be resolved"

    ''' <summary>
    ''' Restored after each completed fetch so the next load begins with this text.
    ''' </summary>
    Public strDefaultStatusLabel As String = "Fetching users, please wait..."

    ''' <summary>
    ''' PageCurrent is 1-based. AddLicUsers computes PageCount and enables the page buttons so that
    ''' clicks keep PageCurrent between 1 and PageCount.
    ''' </summary>
    Private PageCurrent As Integer
    Private PageCount As Integer

    ''' <summary>
    ''' When True, AddLicUsers also runs each user through TPUserFilter; the three checkboxes are
    ''' applied whatever its value.
    ''' </summary>
    Public IsFiltered As Boolean
    ''' <summary>
    ''' Set on the first close request. The fetch loop checks it once per entry and stops early, and
    ''' the worker callbacks use it to report "Canceled!" and to close the form once the loop has
    ''' ended.
    ''' </summary>
    Public RequestForCloseForm As Boolean = False

    ''' <summary>
    ''' Refresh reuses the load path, which restarts the worker. The refresh item is disabled while
    ''' the worker runs, so RunWorkerAsync is never reached through it on a busy worker, where it
    ''' would throw InvalidOperationException.
    ''' </summary>
    Private Sub TSM_Refresh_Click(sender As Object, e As EventArgs) Handles TSM_Refresh.Click
        LV_LicUserGroupList.Clear()
        LV_LicUserImageList.Clear()
        TPUsers_Load()
    End Sub

    ''' <summary>
    '''     Sub to bind license bindings on form load
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub TPUsers_Load() Handles MyBase.Load
        Label_FetchingUsers.Visible = True
        TS_ProgressBar.Visible = True


        ' Fetching users with background worker to keep GUI responsive
        BgWorker_GetTPUsers.RunWorkerAsync()

        ' Everything that could change users or start another fetch stays disabled until
        ' RunWorkerCompleted enables it again, so no action works on a half-filled TPUserList.
        TSM_Refresh.Enabled = False
        TSM_ExportUserList.Enabled = False
        gb_Filter.Enabled = False
        gb_AnonymousUsers.Enabled = False
        btn_RemoveAllUsers.Enabled = False
        btn_RecoverAllRemovedUsers.Enabled = False


        ' KeyPreview lets the form's KeyDown see Ctrl+Alt+R before the focused control does.
        ' PageCurrent goes back to the first page for the new data.
        KeyPreview = True
        PageCurrent = 1

        ' To bypass Windows theme that prevents ListView groups formatting
        Form1.SetWindowTheme(LV_LicUsers.Handle, "explorer", Nothing)

        ' Make use of the LV group feature properly via double buffered ListView
        LV_LicUsers.DoubleBufferedPublic = True

        ' Set initial status label to ensure white background coherence with license users page
        Label_FetchingUsers.Text = strDefaultStatusLabel

        ' Init new list view sorter
        lvwColumnSorter = New ListViewColumnSorter()

        ' Assign the default sorter to the ListView.
        Me.LV_LicUsers.ListViewItemSorter = lvwColumnSorter

    End Sub

    ''' <summary>
    '''     Subroutine executed via background worker task to get TP users via LDAP connection and eventually update the progress bar
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BgWorker_GetTPUsers_DoWork(sender As Object, e As DoWorkEventArgs, Optional Mode As String = Nothing) Handles BgWorker_GetTPUsers.DoWork

        ' Licenses.EnumLicensesInvoke runs before the user fetch, whose licence cap reads
        ' Licenses.LicOverallCount. GetTPUsersInvoke runs GetTPUsers through Form1.Invoke and
        ' blocks this worker until it returns, so the report below follows the whole fetch.
        Call Licenses.EnumLicensesInvoke()
        Call GetTPUsersInvoke("")
        ' The last report always uses 100 percent with a text as UserState, so the status label
        ' reads "Users: Completed!" or "Users: Canceled!".
        If RequestForCloseForm Then
            BgWorker_GetTPUsers.ReportProgress(100, "Canceled!")
        Else

            BgWorker_GetTPUsers.ReportProgress(100, "Completed!")
        End If
        ' The one-second pause delays RunWorkerCompleted, so the final label text stays visible
        ' that long before the completed handler hides it.
        Thread.Sleep(1000)

    End Sub

    ''' <summary>
    '''     Report progress via progress bar
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BgWorker_GetTPUsers_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles BgWorker_GetTPUsers.ProgressChanged

        ' UserState is the zero-based entry index during the fetch and a text in the final report.
        TS_ProgressBar.Value = e.ProgressPercentage
        TS_StatusLabelOverallItems.Text = "Users: " & CStr(e.UserState)

        ' Below 100 the label shows the index against the total, so entry 49 of 200 reads "49 of
        ' 200". At 100 only UserState is shown. This also covers the last entry: index 199 of 200
        ' gives 99.5, which CInt rounds to the even 100. The short form doesn't read
        ' ResultCollection, which is Nothing after a failed query.
        If e.ProgressPercentage <> 100 Then

            Label_FetchingUsers.Text = "Fetching users...(" & CStr(e.UserState) & " of " & ResultCollection.Count & ")"
        Else
            Label_FetchingUsers.Text = "Fetching users...(" & CStr(e.UserState) & ")"
        End If

    End Sub

    ''' <summary>
    '''     Update the form after the users have been fetched
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BgWorker_GetTPUsers_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BgWorker_GetTPUsers.RunWorkerCompleted

        ' On a pending close the form is closed here, after the fetch loop has stopped;
        ' FormClosing then lets this close through because RequestForCloseForm is already True.
        If RequestForCloseForm Then
            Me.Close()
            Return
        End If

        Label_FetchingUsers.Visible = False
        Me.Label_FetchingUsers.Text = strDefaultStatusLabel
        TS_ProgressBar.Visible = False
        TS_ProgressBar.Value = 0
        TSM_Refresh.Enabled = True
        TSM_ExportUserList.Enabled = True
        gb_Filter.Enabled = True
        gb_AnonymousUsers.Enabled = True
        btn_RemoveAllUsers.Enabled = True
        btn_RecoverAllRemovedUsers.Enabled = True

        LV_LicUsers.Enabled = True

        ' to update the license count
        Label_LicensesUsedValue.Text = Licenses.LicUsedCount

        ' persist filters if changed
        If TB_Search.Text <> LicUsersDefaultSearchText Or Not CB_EnabledUsers.Checked Or Not CB_DisabledUsers.Checked Or Not CB_BlockedUsers.Checked Then
            IsFiltered = True
        Else
            IsFiltered = False
        End If
        ' IsFiltered was recomputed just above from the search text and checkboxes, so filters set
        ' before a refresh still apply when the new TPUserList is rendered on the page in
        ' PageCurrent.
        AddLicUsers()

    End Sub

    ''' <summary>
    '''     Invoke for GET TP users
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub GetTPUsersInvoke(Optional ObjectPath As String = "")

        ' From the worker thread the call goes through Form1.Invoke with ObjectPath as its
        ' argument, and Invoke returns only after GetTPUsers has finished.
        If Form1.InvokeRequired Then
            ' // We're not in the UI thread, so we need to call Invoke
            Form1.Invoke(New GetTPUsersDelegate(AddressOf GetTPUsers), ObjectPath)
            Return
        End If


        ' // Must be on the UI thread if we've got this far
        Call GetTPUsers("")

    End Sub

    ''' <summary>
    ''' Signature used to marshal GetTPUsers through Form1.Invoke.
    ''' </summary>
    Public Delegate Sub GetTPUsersDelegate(ByVal ObjectPath As String)

    ''' <summary>
    '''     Get users from directory services via LDAP connection
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub GetTPUsers(Optional ObjectPath As String = "")

        ' Each fetch starts from empty state: previous results, the user list, and
        ' Licenses.LicUsedCount, which the loop below counts up again.
        Dim Percent As Double = 0
        ResultCollection = Nothing
        TPUserList.Clear() ' always reload list
        Licenses.LicUsedCount = 0

        ' Check if DS LDAP port overridden
        Dim LDAPPort As Integer = 389
        ' The port is read from the LDAPPort value under the product's HKLM key in the 64-bit
        ' registry view. If the key exists but the value doesn't, GetValue returns the passed
        ' default of 389.
        If Logging.CheckIfRegKeyExist(RegistryHive.LocalMachine, "SOFTWARE\DalroTo\CCLUCS", RegistryKeyPermissionCheck.Default, RegistryRights.ExecuteKey, RegistryView.Registry64) Then
            Dim RegKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry64)
            RegKey = RegKey.OpenSubKey("SOFTWARE\DalroTo\CCLUCS", RegistryKeyPermissionCheck.Default, RegistryRights.ExecuteKey)
            LDAPPort = RegKey.GetValue("LDAPPort", LDAPPort)
        End If

        ' An empty ObjectPath builds the default path from Licenses.LicenseServer, the port and
        ' the Users container; any other value is used as the full LDAP path.
        If ObjectPath = "" Then
            LDAPPath = "LDAP://" & Licenses.LicenseServer & ":" & LDAPPort & "/CN=Users;DC=DalroTo"
        Else
            LDAPPath = ObjectPath
        End If

        Dim ADSearcher As New DirectorySearcher
        ADSearcher.SearchRoot = New DirectoryEntry(LDAPPath)
        ' This is a presence filter, so only directory objects that have dalroto-tpuserenabled
        ' set are listed.
        ADSearcher.Filter = "(&(dalroto-tpuserenabled=*))"
        ADSearcher.PropertiesToLoad.Add("displayName")
        ADSearcher.PropertiesToLoad.Add("dalroto-cclogonname")
        ADSearcher.PropertiesToLoad.Add("dalroto-tpuserenabled")
        ADSearcher.PropertiesToLoad.Add("dalroto-tpmpsenabled")
        ADSearcher.PropertiesToLoad.Add("dalroto-tpuserenabledtime")
        ADSearcher.PropertiesToLoad.Add("dalroto-ccismarkedfordeletion")
        ADSearcher.PropertiesToLoad.Add("objectSid")
        ' Subtree scope also finds matching users in nested containers. A non-zero PageSize turns
        ' on paged search, so results beyond the server's per-query size limit are still returned.
        ADSearcher.SearchScope = SearchScope.Subtree
        ADSearcher.PageSize = 100000

        Dim ADSI_ObjectPath As String
        Dim ADSI_DisplayName As String
        Dim ADSI_SID As String
        Dim ADSI_User As String
        Dim ADSI_LicReleaseDate As Date
        Dim ADSI_EnabledDate As Date
        Dim ADSI_EnabledDateTime As Date
        Dim ADSI_IsTPEnabled As Boolean
        Dim ADSI_IsTPMPEnabled As Boolean
        Dim ADSI_ISLicBlocked As Boolean
        Dim ADSI_IsUserRemoved As Boolean
        Dim ADSI_UserStatus As Integer ' 1 = not fully bound but locked, 2 lic bound and unlocked, 3 = lic blocked, 4 = lic free and unlocked, 0 = no free license left
        ' ListGroup keeps its value from one entry to the next, but the three-way choice below
        ' covers every flag combination, so each user gets its own group.
        Dim ListGroup As ListViewGroup = Nothing

        Try

            ' DirectoryEntry.Exists binds to the path. When it returns False, the code shows a
            ' message about missing rights or an unreachable server and leaves TPUserList empty.
            If DirectoryEntry.Exists(LDAPPath) Then

                Try
                    ResultCollection = ADSearcher.FindAll()
                Catch ex As Exception
                    ' Without results there are no users to read.
                    MsgBox(ex.Message, vbCritical)
                    ' Exit Sub leaves ResultCollection Nothing and TPUserList empty; DoWork still
                    ' sends its final 100 percent report.
                    Exit Sub
                End Try

                For EntryIndex = 0 To ResultCollection.Count - 1 ' start counter at 0

                    ' The flag is checked once per entry, so a close request stops the fetch after
                    ' at most one more entry. Users read so far stay in TPUserList, and the
                    ' licence cap below still runs over them.
                    If RequestForCloseForm Then Exit For

                    Dim UserEntry = ResultCollection(EntryIndex)
                    ADSI_ObjectPath = UserEntry.Path

                    ' The first value of the attribute is used; a missing display name becomes
                    ' "Unknown".
                    If UserEntry.Properties.Contains("displayName") Then
                        ADSI_DisplayName = UserEntry.Properties("displayName")(0)
                    Else
                        ADSI_DisplayName = "Unknown"
                    End If

                    If UserEntry.Properties.Contains("objectSid") Then

                        ' The binary objectSid is parsed from offset 0 into its S-1-... string
                        ' form. ADSI_User first gets the unresolved text, so if Translate fails
                        ' (for example for a SID with no matching account) that text stays and the
                        ' user is still listed.
                        Dim UserSid As New SecurityIdentifier(UserEntry.Properties("objectSID")(0), 0)
                        ADSI_SID = UserSid.ToString()

                        ADSI_User = strADUserIdentity
                        Try
                            ADSI_User = UserSid.Translate(GetType(NTAccount)).ToString()
                        Catch ex As Exception
                        End Try

                    Else
                        ADSI_User = "Unknown"
                        ADSI_SID = "Unknown"
                    End If

                    ' Read without a Contains check, because the search filter only returns
                    ' entries where this attribute is present.
                    ADSI_IsTPEnabled = (UserEntry.Properties("dalroto-tpuserenabled")(0))

                    If UserEntry.Properties.Contains("dalroto-tpmpsenabled") Then
                        ADSI_IsTPMPEnabled = (UserEntry.Properties("dalroto-tpmpsenabled")(0))
                    Else
                        ADSI_IsTPMPEnabled = False
                    End If

                    ' Worked example: enabled on day 1 at 15:20 gives a release date of day 29 at
                    ' 00:00, because AddDays(28).Date drops the time. The licence counts as
                    ' blocked while that release date lies after Now, so from midnight starting
                    ' day 29 it is free again.
                    If UserEntry.Properties.Contains("dalroto-tpuserenabledtime") Then
                        Dim WinADConversionTime As Date = UserEntry.Properties("dalroto-tpuserenabledtime")(0)
                        Dim ConvertLocalTime As Date = (WinADConversionTime)

                        Dim AddEnabledDateTime As Date = ConvertLocalTime
                        Dim AddLicReleaseDate As Date = ConvertLocalTime.AddDays(28).Date

                        ' Outside advanced mode the shown enabled date drops the time of day.
                        ' ADSI_EnabledDateTime always keeps the full value, which the licence cap
                        ' and the enabled-time sort use.
                        If AdvancedMode Then
                            ADSI_EnabledDate = AddEnabledDateTime
                        Else
                            ADSI_EnabledDate = AddEnabledDateTime.Date
                        End If

                        ADSI_EnabledDateTime = WinADConversionTime
                        ADSI_LicReleaseDate = AddLicReleaseDate

                        If ADSI_LicReleaseDate > Now() Then
                            ADSI_ISLicBlocked = True
                        Else
                            ADSI_ISLicBlocked = False
                        End If
                    Else
                        ' Users without an enabled time get Date.MinValue in all three dates.
                        ' AddLicUsers shows these as empty cells, and the enabled-time sort puts
                        ' such users first.
                        ADSI_EnabledDate = Date.MinValue
                        ADSI_LicReleaseDate = Date.MinValue
                        ADSI_EnabledDateTime = Date.MinValue
                        ADSI_ISLicBlocked = False
                    End If

                    If UserEntry.Properties.Contains("dalroto-ccismarkedfordeletion") Then
                        ADSI_IsUserRemoved = (UserEntry.Properties("dalroto-ccismarkedfordeletion")(0))
                    Else
                        ADSI_IsUserRemoved = False
                    End If

                    ' The four branches cover every combination of blocked and enabled, so this
                    ' block assigns codes 1 to 4 and its final Else is not reached; code 0 comes
                    ' only from the licence cap below. Example: a user not blocked and enabled
                    ' only through ADSI_IsTPMPEnabled gets code 2.
                    If ADSI_ISLicBlocked And (ADSI_IsTPEnabled Or ADSI_IsTPMPEnabled) Then
                        ADSI_UserStatus = 1 ' a license is already bound
                    ElseIf ADSI_ISLicBlocked = False And (ADSI_IsTPEnabled Or ADSI_IsTPMPEnabled) Then
                        ADSI_UserStatus = 2
                        ' Just enabled but no longer blocked (this maybe not be shown in console. Instead, it now also requires manual action: "release license bindings" to release these bindings
                    ElseIf ADSI_ISLicBlocked Then
                        ADSI_UserStatus = 3
                    ElseIf Not ADSI_ISLicBlocked And Not ADSI_IsTPEnabled And Not ADSI_IsTPMPEnabled Then
                        ADSI_UserStatus = 4 ' enable license
                    Else
                        ADSI_UserStatus = 0 ' all licenses are taken
                    End If

                    ' User deletion has priority
                    If ADSI_IsUserRemoved And Not ADSI_IsTPEnabled And Not ADSI_IsTPMPEnabled Then
                        ' A removed user who is still enabled goes to the enabled group, which
                        ' matches how AddLicUsers picks the checkbox and the counter for that
                        ' user.
                        ListGroup = LVTPUsers_Removed
                    ElseIf ADSI_IsTPEnabled Or ADSI_IsTPMPEnabled Then ' Enabled users
                        ListGroup = LVTPUsers_Enabled
                    ElseIf Not ADSI_IsTPEnabled And Not ADSI_IsTPMPEnabled Then ' Disabled users
                        ListGroup = LVTPUsers_Disabled
                    End If

                    ' Each user holding a licence counts once: enabled by either flag, or still
                    ' inside the 28-day window. A user who is both blocked and enabled is not
                    ' counted twice.
                    If ADSI_ISLicBlocked Or ADSI_IsTPEnabled Or ADSI_IsTPMPEnabled Then Licenses.LicUsedCount += 1

                    TPUserList.Add(New TPUser(EntryIndex, ADSI_ObjectPath, ADSI_User, ADSI_DisplayName, ADSI_SID, ADSI_EnabledDate, ADSI_EnabledDateTime, ADSI_LicReleaseDate, ADSI_IsTPEnabled, ADSI_IsTPMPEnabled, ADSI_ISLicBlocked, ADSI_IsUserRemoved, ADSI_UserStatus, ListGroup))

                    ' Percent uses the zero-based index, so the first entry reports 0, and the
                    ' completed report supplies the final 100.
                    Percent = (EntryIndex / ResultCollection.Count) * 100

                    BgWorker_GetTPUsers.ReportProgress(CInt(Percent), EntryIndex)

                Next

                ' Sort user list by ADSI_EnabledDateTime (limit enabled users to the actually allowed number of licences)
                Dim LicCount As Integer = 0
                ' OrderedList refers to the same List object, so Sort reorders TPUserList itself
                ' by enabled time, oldest first, with MinValue users at the front.
                Dim OrderedList As List(Of TPUser) = TPUserList
                OrderedList.Sort(Function(x, y) x.ADSI_EnabledDateTime.CompareTo(y.ADSI_EnabledDateTime))
                ' Walking oldest first, each user not on code 4 takes a place. Once the places
                ' exceed Licenses.LicOverallCount, codes 1 to 3 become 0. Example with 2 licences
                ' and codes 4, 1, 2, 3 in that order: places run 0, 1, 2, 3, so only the last user
                ' becomes 0.
                For Each e As TPUser In TPUserList
                    If e.ADSI_UserStatus <> 4 Then LicCount += 1 ' if user is either a) bound w/o lic or b) having a license OR c) removed  <- requires to be done prior to remove new mark
                    If LicCount > Licenses.LicOverallCount And Not (e.ADSI_UserStatus = 4 Or e.ADSI_UserStatus = 0) Then e.ADSI_UserStatus = 0 'remove binding for excess users
                Next

            Else
                ' Reached when DirectoryEntry.Exists is False. The message names the current
                ' Windows user so the operator knows which account needs access.
                MsgBox("DalroTo user information could not be retrieved." & vbCrLf & "You either have no permissions to access the user list or the Directory Services on the DalroTo License Server are unavailable." & vbCrLf & vbCrLf & "To get access, please make sure that your user '" & Environment.UserDomainName & "\" & Environment.UserName & "' is member of the local 'DalroTo Configuration Admins' group on the License Server.", vbExclamation, "Connection could not be established")
            End If

        Catch ex As Exception
            ' Any other failure during the query or the loop shows its message. Entries read
            ' before it stay in TPUserList, but the licence cap is then skipped.
            MsgBox(ex.Message, vbCritical)
        End Try


    End Sub

    ''' <summary>
    '''     Add DalroTo user bindings to list view
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AddLicUsers()

        ' The three groups are registered on the ListView before any row is assigned to one of
        ' them.
        LV_LicUsers.Groups.Add(LVTPUsers_Enabled)
        LV_LicUsers.Groups.Add(LVTPUsers_Disabled)
        LV_LicUsers.Groups.Add(LVTPUsers_Removed)

        Try
            LV_LicUsers.Items.Clear()
            ' DSCount numbers each user that passes the filters (used for anonymous names),
            ' MatchCount places users across pages, and DisplayedCount counts the rows on this
            ' page.
            Dim DSCount As Integer = 0
            Dim ItemsPerPage As Integer = 100 'max 100 query response items
            Dim DisplayedCount As Integer = 0
            Dim MatchCount As Integer = 0

            Dim PatternSearch As Regex = Nothing
            ' The warning state is reset first and set again by the inner Catch if building the
            ' page fails.
            TB_Search.BackColor = Color.White
            pb_TPUsersWarning.Visible = False
            label_TPUsersWarning.Visible = False

            ' The counters are rebuilt from every user that passes the filters on all pages, not
            ' only from the page shown.
            UsersEnabledCount = 0
            UsersDisabledCount = 0
            UsersRemovedCount = 0

            Try
                ' The search text is compiled as a case-insensitive regular expression. A pattern
                ' such as "a(" throws ArgumentException, which the inner Catch turns into a
                ' MistyRose box and the warning, leaving the list and counters empty.
                If TB_Search.Text <> LicUsersDefaultSearchText Then
                    PatternSearch = New Regex(Me.TB_Search.Text, RegexOptions.IgnoreCase)
                End If

                For Each TempTPUser As TPUser In TPUserList

                    ' IsFiltered only decides whether TPUserFilter is applied. The three
                    ' checkboxes are applied in any case, before the page range, so a hidden user
                    ' takes no place on a page and no count.
                    If IsFiltered Then
                        If Not TPUserFilter.TPUserIsMatchFilter(TempTPUser) Then Continue For
                    End If
                    ' This picks the checkbox for the user's group: enabled by either flag uses
                    ' CB_EnabledUsers, otherwise a removed user uses CB_BlockedUsers, otherwise
                    ' CB_DisabledUsers. Only Unchecked hides a user, so an indeterminate box still
                    ' shows that group.
                    If If(TempTPUser.ADSI_IsTPEnabled Or TempTPUser.ADSI_IsTPMPEnabled, CB_EnabledUsers, If(TempTPUser.ADSI_IsUserRemoved, CB_BlockedUsers, CB_DisabledUsers)).CheckState = CheckState.Unchecked Then Continue For

                    ' Page window with 100 per page: for page 3, users are skipped until
                    ' MatchCount reaches 200, and rows are added until DisplayedCount hits 100,
                    ' which covers matches 200 to 299. Later users are still counted but get no
                    ' row.
                    If DisplayedCount < ItemsPerPage And MatchCount >= ItemsPerPage * (PageCurrent - 1) Then
                        Dim LVUserAccount As String = TempTPUser.ADSI_User
                        Dim LVUsersid As String = TempTPUser.ADSI_SID
                        Dim itm As New ListViewItem

                        ' Anonymous names use DSCount, which counts every filtered user before
                        ' this one. So page 2 starts at "Anonymous User 100", and a user keeps the
                        ' same number on any page for the same filter and order.
                        If rbtn_ShowUserNames.Checked Then
                            itm.Text = TempTPUser.ADSI_DisplayName
                        Else
                            itm.Text = "Anonymous User " & DSCount
                        End If

                        ' The image index and group follow one mapping used throughout the form: 1
                        ' for enabled, 2 for removed, 0 for disabled.
                        If TempTPUser.ADSI_IsTPEnabled Or TempTPUser.ADSI_IsTPMPEnabled Then
                            If CB_EnabledUsers.CheckState <> CheckState.Unchecked Then
                                Me.LV_LicUserImageList.Add(1)
                                Me.LV_LicUserGroupList.Add(LVTPUsers_Enabled)
                                itm.ImageIndex = 1
                                itm.Group = LVTPUsers_Enabled
                            Else
                                Continue For
                            End If
                        Else ' Disabled Users
                            If TempTPUser.ADSI_IsUserRemoved Then
                                If CB_BlockedUsers.CheckState <> CheckState.Unchecked Then
                                    Me.LV_LicUserImageList.Add(2)
                                    Me.LV_LicUserGroupList.Add(LVTPUsers_Removed)
                                    itm.ImageIndex = 2
                                    itm.Group = LVTPUsers_Removed
                                Else
                                    Continue For
                                End If
                            Else
                                If CB_DisabledUsers.CheckState <> CheckState.Unchecked Then
                                    Me.LV_LicUserImageList.Add(0)
                                    Me.LV_LicUserGroupList.Add(LVTPUsers_Disabled)
                                    itm.ImageIndex = 0
                                    itm.Group = LVTPUsers_Disabled
                                Else
                                    Continue For
                                End If
                            End If
                        End If

                        ' Turning off UseItemStyleForSubItems lets each subitem keep its own
                        ' colours for the highlighted cells. The subitem order added here is the
                        ' column order that the enable and disable handlers rely on when they edit
                        ' subitems 3, 5, 6 and 7 by index.
                        itm.UseItemStyleForSubItems = False
                        If rbtn_ShowUserNames.Checked Then
                            itm.SubItems.Add(LVUserAccount)
                        Else
                            itm.SubItems.Add("Domain\AnonymousUser" & DSCount)
                        End If
                        itm.SubItems.Add(LVUsersid)

                        If TempTPUser.ADSI_IsTPEnabled Then
                            itm.SubItems.Add("Enabled", Color.DarkOrange, Color.White, DefaultFont)
                        Else
                            itm.SubItems.Add("Disabled")
                        End If

                        If TempTPUser.ADSI_IsTPMPEnabled Then
                            itm.SubItems.Add("Enabled", Color.DarkOrange, Color.White, DefaultFont)
                        Else
                            itm.SubItems.Add("Disabled")
                        End If

                        ' Date.MinValue marks a missing enabled time and is shown as an empty
                        ' cell; the release date below uses the same rule.
                        If TempTPUser.ADSI_EnabledDate = Date.MinValue Then
                            itm.SubItems.Add("")
                        Else
                            itm.SubItems.Add(TempTPUser.ADSI_EnabledDate)
                        End If

                        If TempTPUser.ADSI_LicReleaseDate = Date.MinValue Then
                            itm.SubItems.Add("")
                        Else
                            itm.SubItems.Add(TempTPUser.ADSI_LicReleaseDate)
                        End If

                        ' Each status code maps to one text and colour. No branch handles other
                        ' values, so such a row would get no status cell.
                        If TempTPUser.ADSI_UserStatus = 0 Then
                            itm.SubItems.Add(strFreeLicenseMissingStatus, Color.DarkRed, Color.White, DefaultFont)
                        ElseIf TempTPUser.ADSI_UserStatus = 1 Then
                            itm.SubItems.Add(strLicUsedBoundStatus, Color.DarkOrange, Color.White, DefaultFont)
                        ElseIf TempTPUser.ADSI_UserStatus = 2 Then
                            itm.SubItems.Add(strLicUsedReleaseStatus, Color.DarkSeaGreen, Color.White, DefaultFont)
                        ElseIf TempTPUser.ADSI_UserStatus = 3 Then
                            itm.SubItems.Add(strBlockedStatus, Color.DarkRed, Color.White, DefaultFont)
                        ElseIf TempTPUser.ADSI_UserStatus = 4 Then
                            itm.SubItems.Add(strNoLicAssignedStatus, Color.Black, Color.White, DefaultFont)
                        End If

                        ' The Tag holds ADSI_ObjectID, the key every action handler uses to find
                        ' the TPUser behind a row.
                        itm.Tag = TempTPUser.ADSI_ObjectID
                        LV_LicUsers.Items.Add(itm)
                        DisplayedCount += 1
                    End If

                    ' A removed user counts as removed whether or not its license is still blocked, as
                    ' the Removed Users group lists it and recovering moves it to the disabled count.
                    If TempTPUser.ADSI_IsUserRemoved And Not TempTPUser.ADSI_IsTPEnabled And Not TempTPUser.ADSI_IsTPMPEnabled Then
                        UsersRemovedCount += 1
                    ElseIf Not TempTPUser.ADSI_IsUserRemoved And Not TempTPUser.ADSI_IsTPEnabled And Not TempTPUser.ADSI_IsTPMPEnabled Then
                        UsersDisabledCount += 1
                    ElseIf TempTPUser.ADSI_IsTPEnabled Or TempTPUser.ADSI_IsTPMPEnabled Then
                        UsersEnabledCount += 1
                    End If

                    ' MatchCount and DSCount grow for every user that passes the filters, on or
                    ' off the page, which gives PageCount and the "of" total.
                    MatchCount += 1
                    DSCount += 1

                Next

            Catch ex As Exception
                TB_Search.BackColor = Color.MistyRose
                pb_TPUsersWarning.Visible = True
                label_TPUsersWarning.Visible = True
            End Try

            ' A width of -2 is the ListView value that sizes each column to its heading.
            For Each column As ColumnHeader In LV_LicUsers.Columns
                column.Width = -2
            Next

            ' ****************************************************************************
            '       PAGINATION
            ' ****************************************************************************
            PageCount = Math.Ceiling(CDec(MatchCount) / ItemsPerPage) ' round up to whole pages
            ' Example: 250 matches give 3 pages. No matches give 0, which is raised to 1, so the
            ' label reads "Page 1 of 1" and both page buttons end up disabled.
            If PageCount = 0 Then PageCount = 1
            Label_Page.Text = "Page " & PageCurrent & " of " & PageCount

            ' This render's counts are passed, so the range text matches the page just built.
            Call UpdateLicenseUsage(DisplayedCount, MatchCount, ItemsPerPage) ' update number of overall items

            ' " (filtered)" is appended to the text UpdateLicenseUsage just rebuilt, so it appears
            ' once per render.
            If IsFiltered Then
                StatusLabelOverallItems &= " (filtered)"
                Label_Filtered.Visible = True
            Else
                Label_Filtered.Visible = False
            End If
            TS_StatusLabelOverallItems.Text = StatusLabelOverallItems

            ' The buttons are disabled at both ends, which keeps PageCurrent between 1 and
            ' PageCount for the page handlers; with one page both are disabled.
            If PageCurrent = 1 Then 'first page
                btn_PageBack.Enabled = False
            Else
                btn_PageBack.Enabled = True
            End If

            If PageCurrent = PageCount Then 'last page
                btn_PageNext.Enabled = False
            Else
                btn_PageNext.Enabled = True
            End If

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' All four actions start disabled, and each branch enables only those that fit the selection.
    ''' With nothing selected the context menu is detached, so a right-click in empty space opens no
    ''' menu.
    ''' </summary>
    Private Sub LV_LicUsers_MouseUp(sender As Object, e As EventArgs) Handles LV_LicUsers.MouseUp


        TSMEnableSelectedUsers.Enabled = False
        TSMDisableSelectedUsers.Enabled = False
        TSMLicRecoverUser.Enabled = False
        TSMLicRemoveUser.Enabled = False

        If LV_LicUsers.SelectedItems.Count = 0 Then
            LV_LicUsers.ContextMenuStrip = Nothing
            Exit Sub
        ElseIf LV_LicUsers.SelectedItems.Count = 1 Then

            LV_LicUsers.ContextMenuStrip = cms_LicUsers

            TSMEnableSelectedUsers.Text = "Enable Selected User for DalroTo"
            TSMDisableSelectedUsers.Text = "Disable Selected User for DalroTo"
            TSMLicRemoveUser.Text = "Remove Selected User"
            TSMLicRecoverUser.Text = "Recover Selected User"

            ' The selected row's Tag is matched against ADSI_ObjectID to get its TPUser.
            Dim TempUser As TPUser = TPUserList.Find(Function(User) User.ADSI_ObjectID.Equals(Me.LV_LicUsers.SelectedItems(0).Tag))

            ' For a single user, enable and disable are offered exclusively, decided by
            ' ADSI_IsTPEnabled alone.
            If TempUser.ADSI_IsTPEnabled Then
                TSMEnableSelectedUsers.Enabled = False
                TSMDisableSelectedUsers.Enabled = True
            Else
                TSMEnableSelectedUsers.Enabled = True
                TSMDisableSelectedUsers.Enabled = False
                TSMLicRemoveUser.Enabled = False
            End If

            ' Removing is offered only for an enabled user whose license is no longer blocked,
            ' which matches the checks in LicRemoveUser.
            If TempUser.ADSI_ISLicBlocked Or Not TempUser.ADSI_IsTPEnabled Then TSMLicRemoveUser.Enabled = False Else TSMLicRemoveUser.Enabled = True

            ' A removed user is offered only recovery out of enable, disable and recover; remove
            ' keeps the rule set just above.
            If TempUser.ADSI_IsUserRemoved Then
                TSMLicRecoverUser.Enabled = True
                TSMEnableSelectedUsers.Enabled = False
                TSMDisableSelectedUsers.Enabled = False
            Else
                TSMLicRecoverUser.Enabled = False
            End If

        Else

            ' With several rows, an action is offered if at least one selected user qualifies for
            ' it. LicRemoveUser and RecoverUsers then skip selected users that don't meet their
            ' own conditions.
            LV_LicUsers.ContextMenuStrip = cms_LicUsers
            TSMEnableSelectedUsers.Text = "Enable Selected Users for DalroTo"
            TSMDisableSelectedUsers.Text = "Disable Selected Users for DalroTo"
            TSMLicRemoveUser.Text = "Remove Selected Users"
            TSMLicRecoverUser.Text = "Recover Selected Users"

            For Each item As ListViewItem In Me.LV_LicUsers.SelectedItems
                Dim TempUser As TPUser = TPUserList.Find(Function(User) User.ADSI_ObjectID.Equals(item.Tag))
                If TempUser.ADSI_IsTPEnabled Then TSMDisableSelectedUsers.Enabled = True
                If Not TempUser.ADSI_IsTPEnabled Then TSMEnableSelectedUsers.Enabled = True
                If Not TempUser.ADSI_ISLicBlocked Then TSMLicRemoveUser.Enabled = True
                If TempUser.ADSI_IsUserRemoved Then TSMLicRecoverUser.Enabled = True

            Next

        End If

    End Sub

    ''' <summary>
    ''' Enables each selected user in the directory, takes a licence for a user who held none, and
    ''' updates the row in place instead of reloading.
    ''' </summary>
    Private Sub TSMEnableSelectedUsers_Click(sender As Object, e As EventArgs) Handles TSMEnableSelectedUsers.Click

        Try

            For Each item As ListViewItem In Me.LV_LicUsers.SelectedItems

                ' The Tag is converted to Integer and compared as text with ADSI_ObjectID to find
                ' the TPUser.
                Dim TPUserTag As Integer = item.Tag
                Dim result As TPUser = TPUserList.Find(Function(User) User.ADSI_ObjectID.ToString.Equals(TPUserTag.ToString))
                ' A searcher rooted at the user's own path with no filter returns that entry
                ' itself through FindOne, with current values for the two loaded attributes.
                Dim ADSearcher As New DirectorySearcher
                ADSearcher.SearchRoot = New DirectoryEntry(result.ADSI_ObjectPath)
                ADSearcher.PropertiesToLoad.Add("dalroto-tpuserenabled")
                ADSearcher.PropertiesToLoad.Add("dalroto-tpuserenabledtime")
                ADSearcher.SearchScope = SearchScope.Subtree

                Dim LdapUser As SearchResult = ADSearcher.FindOne()
                If LdapUser.Properties.Contains("dalroto-tpuserenabled") Then

                    ' The licence counts are read again from Licenses before the limit is checked.
                    Call Licenses.GetOverallLicCount()
                    Call Licenses.GetLicBlockedCount()

                    ' At the limit, a user is refused unless their stored enabled date is today.
                    ' Exit Sub ends the whole loop, so later selected users stay unchanged and the
                    ' counters are not refreshed.
                    Dim LicenseLimitReached As Boolean = Licenses.LicUsedCount >= Licenses.LicOverallCount
                    Dim ReferenceDay As Date = result.ADSI_EnabledDate
                    Dim NowDay As Date = DateTime.Now

                    If LicenseLimitReached And ReferenceDay <> NowDay.Date Then
                        MsgBox("Not enough free licenses available!", vbInformation, "Not enough licenses.")
                        Exit Sub
                    End If

                    ' A user that held no licence takes one, so the next enable sees it counted.
                    If Not (result.ADSI_ISLicBlocked Or result.ADSI_IsTPEnabled Or result.ADSI_IsTPMPEnabled) Then Licenses.LicUsedCount += 1
                    Label_LicensesUsedValue.Text = Licenses.LicUsedCount

                    ' The attribute is set on a new DirectoryEntry for the result path and is
                    ' written only by CommitChanges. The TPUser is marked enabled and blocked to
                    ' match.
                    Dim directoryobject As DirectoryEntry = New DirectoryEntry(LdapUser.Path)
                    directoryobject.Properties("dalroto-tpuserenabled").Value = True
                    result.ADSI_IsTPEnabled = True
                    result.ADSI_ISLicBlocked = True

                    ' check if enabled time is already available in AD and update it
                    If LdapUser.Properties.Contains("dalroto-tpuserenabledtime") Then ' add time to pre-existing value
                        ' The stored time becomes now only where the attribute already exists; the
                        ' row then shows today and a release date 28 days later.
                        directoryobject.Properties("dalroto-tpuserenabledtime").Value = DateTime.Now()
                        result.ADSI_EnabledDate = DateTime.Now.Date
                        result.ADSI_LicReleaseDate = DateTime.Now.Date.AddDays(28)
                    End If

                    directoryobject.CommitChanges() 'save it
                    directoryobject.Close()


                End If

                result.ADSI_IsTPEnabled = True
                item.ImageIndex = 1
                item.Group = LVTPUsers_Enabled

                ' The row is updated in place instead of reloaded. Subitem 3 is DalroTo, 5 the
                ' enabled date, 6 the release date and 7 the status, following the column order.
                item.SubItems.Item(3).Text = "Enabled"
                item.SubItems.Item(3).ForeColor = Color.DarkOrange
                item.SubItems.Item(5).Text = result.ADSI_EnabledDate
                item.SubItems.Item(6).Text = result.ADSI_LicReleaseDate
                item.SubItems.Item(7).Text = strLicUsedBoundStatus
                item.SubItems.Item(7).ForeColor = Color.DarkOrange
                ' The counters shift by one per row, and UpdateLicenseUsage below writes them to
                ' the status bar.
                UsersEnabledCount += 1
                UsersDisabledCount -= 1

            Next

            Call UpdateLicenseUsage(DisplayedResultsCount, MatchResultCount, maxResultItems)

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical)

        End Try


    End Sub

    ''' <summary>
    ''' Clears the enabled attribute of each selected user and moves the row to the disabled group.
    ''' The licence stays blocked until the stored release date.
    ''' </summary>
    Private Sub TSMDisableSelectedUsers_Click(sender As Object, e As EventArgs) Handles TSMDisableSelectedUsers.Click


        Try

            For Each item As ListViewItem In Me.LV_LicUsers.SelectedItems

                ' A failure for one user is swallowed, so the remaining selected users are still
                ' processed; the rest of that user's steps are skipped.
                Try

                    Dim TPUserTag As Integer = item.Tag
                    Dim result As TPUser = TPUserList.Find(Function(User) User.ADSI_ObjectID.ToString.Equals(TPUserTag.ToString))
                    Dim ADSearcher As New DirectorySearcher
                    ADSearcher.SearchRoot = New DirectoryEntry(result.ADSI_ObjectPath)
                    ADSearcher.PropertiesToLoad.Add("dalroto-tpuserenabled")
                    ADSearcher.SearchScope = SearchScope.Subtree

                    Dim LdapUser As SearchResult = ADSearcher.FindOne()
                    If LdapUser.Properties.Contains("dalroto-tpuserenabled") Then
                        Dim directoryobject As DirectoryEntry = New DirectoryEntry(LdapUser.Path)
                        directoryobject.Properties("dalroto-tpuserenabled").Value = False
                        directoryobject.CommitChanges() 'save it
                        directoryobject.Close()
                        result.ADSI_IsTPEnabled = False
                    End If

                    result.ADSI_IsTPEnabled = False
                    ' Example: a release date of day 29 with today being day 20 keeps the user
                    ' blocked, so the status shows the blocked text. On day 29 itself the date is
                    ' no longer later than today, and the status becomes no licence assigned.
                    If result.ADSI_LicReleaseDate > Now().Date Then
                        result.ADSI_ISLicBlocked = True
                    Else
                        result.ADSI_ISLicBlocked = False
                    End If

                    item.ImageIndex = 0
                    item.Group = LVTPUsers_Disabled

                    item.SubItems.Item(3).Text = "Disabled"
                    item.SubItems.Item(3).ForeColor = Color.Black

                    If result.ADSI_ISLicBlocked Then
                        item.SubItems.Item(7).Text = strBlockedStatus
                        item.SubItems.Item(7).ForeColor = Color.DarkRed
                    Else
                        item.SubItems.Item(7).Text = strNoLicAssignedStatus
                        item.SubItems.Item(7).ForeColor = Color.Black
                    End If

                    ' One user moves from the enabled to the disabled counter per processed row.
                    UsersEnabledCount -= 1
                    UsersDisabledCount += 1

                Catch ex As Exception
                End Try

            Next

            Call UpdateLicenseUsage(DisplayedResultsCount, MatchResultCount, maxResultItems)

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical)


        End Try

    End Sub

    ''' <summary>
    ''' After confirmation, LicRemoveUser is tried on every user, and users who don't meet its
    ''' conditions are left alone. The outer Catch is empty, so a failure outside LicRemoveUser ends
    ''' the loop without a message.
    ''' </summary>
    Private Sub btn_RemoveAllUsers_Click(sender As Object, e As EventArgs) Handles btn_RemoveAllUsers.Click

        Try

            If MessageBox.Show("Are you sure you want to remove all users?", "Remove all users.", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes Then

                TS_ProgressBar.Visible = True
                TS_ProgressBar.Value = 0
                Label_FetchingUsers.Visible = True
                Label_FetchingUsers.Text = "Removing users, please wait..."

                Dim count As Integer = 0
                ' A copy is iterated because LicRemoveUser removes entries from TPUserList, and
                ' changing a List inside a For Each over it throws.
                Dim AllUsers As List(Of TPUser) = TPUserList.ToList()
                For Each TempTPUser As TPUser In AllUsers
                    Call LicRemoveUser(TempTPUser.ADSI_ObjectID, TempTPUser)
                    count += 1
                    ' Example: 37 of 200 users done gives 18.5, which is stored as 18 because the
                    ' conversion rounds to even. DoEvents lets the bar and label repaint while
                    ' this loop runs on the UI thread.
                    TS_ProgressBar.Value = (CDbl(count) / AllUsers.Count) * 100 ' report progress
                    System.Windows.Forms.Application.DoEvents()
                Next

                ' The refresh reloads from the directory, which rebuilds rows, counters and
                ' licence count and hides the progress display again when it completes.
                TSM_Refresh.PerformClick()
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub TSMLicRemoveUser_Click(sender As Object, e As EventArgs) Handles TSMLicRemoveUser.Click

        Try

            For Each item As ListViewItem In Me.LV_LicUsers.SelectedItems

                ' The Tag is taken as text here and passed on as the ID that LicRemoveUser matches
                ' against.
                Dim TPUserTag As String = item.Tag
                Dim result As TPUser = TPUserList.Find(Function(User) User.ADSI_ObjectID.ToString.Equals(TPUserTag))
                Call LicRemoveUser(TPUserTag, result, item)

            Next

            Call UpdateLicenseUsage(DisplayedResultsCount, MatchResultCount, maxResultItems)

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical)

        End Try

    End Sub

    ''' <summary>
    '''     Remove user from LDAP
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LicRemoveUser(ID As String, TPUser As TPUser, Optional selectedItem As ListViewItem = Nothing)

        Try

            ' Only users past their 28-day window, enabled for DalroTo and not for MobilePrint
            ' are deleted. All other users return without a change, as the text in Label2 states.
            If Not TPUser.ADSI_ISLicBlocked And TPUser.ADSI_IsTPEnabled And Not TPUser.ADSI_IsTPMPEnabled Then
                ' DeleteTree deletes the user entry and any child entries from the directory. The
                ' row, if one was passed, and the TPUser are removed only after it succeeds.
                Dim ADSearcher As New DirectorySearcher
                ADSearcher.SearchRoot = New DirectoryEntry(TPUser.ADSI_ObjectPath)
                ADSearcher.SearchRoot.DeleteTree()
                If selectedItem IsNot Nothing Then LV_LicUsers.Items.Remove(selectedItem)

                TPUserList.RemoveAll(Function(User) User.ADSI_ObjectID.ToString.Equals(ID))
                ' The enabled counter drops because only enabled users reach this branch.
                UsersEnabledCount -= 1
            Else
                Exit Sub
            End If

        Catch ex As Exception
            ' Errors are shown per user, so a bulk removal goes on with the next user.
            MsgBox(ex.Message, vbCritical)
        End Try
    End Sub

    Private Sub btn_RecoverAllRemovedUsers_Click(sender As Object, e As EventArgs) Handles btn_RecoverAllRemovedUsers.Click

        Try

            If MessageBox.Show("Are you sure you want to recover all removed users?", "Recover removed users.", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes Then

                TS_ProgressBar.Visible = True
                TS_ProgressBar.Value = 0
                Label_FetchingUsers.Visible = True
                Label_FetchingUsers.Text = "Recovering users, please wait..."

                Dim count As Integer = 0
                ' TPUserList is iterated directly, since RecoverUsers changes entries but never
                ' adds or removes them.
                For Each TempTPUser As TPUser In TPUserList
                    ' A user that fails is reported, and the others are still recovered.
                    Try
                        Call RecoverUsers(TempTPUser.ADSI_ObjectID, TempTPUser)
                    Catch ex As Exception
                        MsgBox(ex.Message, vbCritical)
                    End Try
                    count += 1
                    TS_ProgressBar.Value = (CDbl(count) / TPUserList.Count) * 100 ' report progress
                    System.Windows.Forms.Application.DoEvents()
                Next

                ' The refresh rebuilds every row, so the bulk recovery passes no row to
                ' RecoverUsers.
                TSM_Refresh.PerformClick()
            End If

        Catch ex As Exception


        End Try

    End Sub

    Private Sub TSMLicRecoverUser_Click(sender As Object, e As EventArgs) Handles TSMLicRecoverUser.Click

        Try

            For Each item As ListViewItem In Me.LV_LicUsers.SelectedItems

                Dim TPUserTag As Integer = item.Tag
                Dim result As TPUser = TPUserList.Find(Function(User) User.ADSI_ObjectID.ToString.Equals(TPUserTag.ToString))
                ' The row is passed so RecoverUsers can move it to the disabled group.
                Call RecoverUsers(result.ADSI_ObjectID, result, item)

            Next

            Call UpdateLicenseUsage(DisplayedResultsCount, MatchResultCount, maxResultItems)

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical)

        End Try

    End Sub

    ''' <summary>
    '''     Recover removed user from LDAP
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RecoverUsers(ID As String, TPUser As TPUser, Optional selectedItem As ListViewItem = Nothing)

        ' Only users marked for deletion are changed, so the bulk recovery can pass every user.
        ' There is no Try here: each caller reports an exception.
        If TPUser.ADSI_IsUserRemoved Then

            ' As in the enable handler, a searcher rooted at the user's path reads the current
            ' flag. It is cleared only where the attribute exists, but the TPUser and counters
            ' change either way.
            Dim ADSearcher As New DirectorySearcher
            ADSearcher.SearchRoot = New DirectoryEntry(TPUser.ADSI_ObjectPath)
            ADSearcher.PropertiesToLoad.Add("dalroto-ccismarkedfordeletion")
            ADSearcher.SearchScope = SearchScope.Subtree

            Dim LdapUser As SearchResult = ADSearcher.FindOne()
            If LdapUser.Properties.Contains("dalroto-ccismarkedfordeletion") Then
                Dim directoryobject As DirectoryEntry = New DirectoryEntry(LdapUser.Path)
                directoryobject.Properties("dalroto-ccismarkedfordeletion").Value = False
                directoryobject.CommitChanges() 'save it
                directoryobject.Close()
            End If

            ' One user moves from the removed to the disabled counter.
            TPUser.ADSI_IsUserRemoved = False
            UsersRemovedCount -= 1
            UsersDisabledCount += 1

            ' Only the image and group change; the other cells keep their values until the next
            ' render.
            If selectedItem IsNot Nothing Then
                selectedItem.ImageIndex = 0
                selectedItem.Group = LVTPUsers_Disabled
            End If
        End If

    End Sub

    Private Sub LV_LicUsers_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LV_LicUsers.ColumnClick
        ' Determine if the clicked column is already the column that is being sorted.
        If (e.Column = lvwColumnSorter.SortColumn) Then
            ' Reverse the current sort direction for this column.
            If (lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Ascending) Then
                lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Descending

                ' TPUserList itself is sorted, so paging in AddLicUsers follows the chosen column
                ' across all users, not only the shown page. The descending branch swaps x and y
                ' in each comparison.
                Select Case e.Column
                    Case 0 '= Display name
                        Me.TPUserList.Sort(Function(x, y) y.ADSI_DisplayName.CompareTo(x.ADSI_DisplayName))
                    Case 1 '= user account
                        Me.TPUserList.Sort(Function(x, y) y.ADSI_User.CompareTo(x.ADSI_User))
                    Case 2 '= user SID
                        Me.TPUserList.Sort(Function(x, y) y.ADSI_SID.CompareTo(x.ADSI_SID))
                    Case 3 '= TP enabled
                        Me.TPUserList.Sort(Function(x, y) y.ADSI_IsTPEnabled.CompareTo(x.ADSI_IsTPEnabled))
                    Case 4 '= TPMP enabled
                        Me.TPUserList.Sort(Function(x, y) y.ADSI_IsTPMPEnabled.CompareTo(x.ADSI_IsTPMPEnabled))
                    Case 5 '= enabled time
                        Me.TPUserList.Sort(Function(x, y) y.ADSI_EnabledDateTime.CompareTo(x.ADSI_EnabledDateTime))
                    Case 6 '= release time
                        Me.TPUserList.Sort(Function(x, y) y.ADSI_LicReleaseDate.CompareTo(x.ADSI_LicReleaseDate))
                    Case 7 '= lic user status numeric to use overall user status
                        ' The status column sorts by its numeric code, not by the shown text.
                        Me.TPUserList.Sort(Function(x, y) y.ADSI_UserStatus.CompareTo(x.ADSI_UserStatus))
                End Select
            Else
                ' Sort the column in ascending order.
                lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Ascending

                Select Case e.Column
                    Case 0 '= Display name
                        Me.TPUserList.Sort(Function(x, y) x.ADSI_DisplayName.CompareTo(y.ADSI_DisplayName))
                    Case 1 '= user account
                        Me.TPUserList.Sort(Function(x, y) x.ADSI_User.CompareTo(y.ADSI_User))
                    Case 2 '= user SID
                        Me.TPUserList.Sort(Function(x, y) x.ADSI_SID.CompareTo(y.ADSI_SID))
                    Case 3 '= TP enabled
                        ' Boolean CompareTo puts False before True, so ascending lists users
                        ' without the flag first.
                        Me.TPUserList.Sort(Function(x, y) x.ADSI_IsTPEnabled.CompareTo(y.ADSI_IsTPEnabled))
                    Case 4 '= TPMP enabled
                        Me.TPUserList.Sort(Function(x, y) x.ADSI_IsTPMPEnabled.CompareTo(y.ADSI_IsTPMPEnabled))
                    Case 5 '= enabled time
                        Me.TPUserList.Sort(Function(x, y) x.ADSI_EnabledDateTime.CompareTo(y.ADSI_EnabledDateTime))
                    Case 6 '= release time
                        Me.TPUserList.Sort(Function(x, y) x.ADSI_LicReleaseDate.CompareTo(y.ADSI_LicReleaseDate))
                    Case 7 '= lic user status numeric to use overall user status
                        Me.TPUserList.Sort(Function(x, y) x.ADSI_UserStatus.CompareTo(y.ADSI_UserStatus))
                End Select
            End If
        Else
            ' Set the column number that is to be sorted; default to ascending.
            lvwColumnSorter.SortColumn = e.Column
            lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Ascending

            Select Case e.Column
                Case 0 '= Display name
                    Me.TPUserList.Sort(Function(x, y) x.ADSI_DisplayName.CompareTo(y.ADSI_DisplayName))
                Case 1 '= user account
                    Me.TPUserList.Sort(Function(x, y) x.ADSI_User.CompareTo(y.ADSI_User))
                Case 2 '= user SID
                    Me.TPUserList.Sort(Function(x, y) x.ADSI_SID.CompareTo(y.ADSI_SID))
                Case 3 '= TP enabled
                    Me.TPUserList.Sort(Function(x, y) x.ADSI_IsTPEnabled.CompareTo(y.ADSI_IsTPEnabled))
                Case 4 '= TPMP enabled
                    Me.TPUserList.Sort(Function(x, y) x.ADSI_IsTPMPEnabled.CompareTo(y.ADSI_IsTPMPEnabled))
                Case 5 '= enabled time
                    Me.TPUserList.Sort(Function(x, y) x.ADSI_EnabledDateTime.CompareTo(y.ADSI_EnabledDateTime))
                Case 6 '= release time
                    Me.TPUserList.Sort(Function(x, y) x.ADSI_LicReleaseDate.CompareTo(y.ADSI_LicReleaseDate))
                Case 7 '= lic user status numeric to use overall user status
                    Me.TPUserList.Sort(Function(x, y) x.ADSI_UserStatus.CompareTo(y.ADSI_UserStatus))
            End Select
        End If

        ' The rows are rebuilt from the sorted TPUserList before the ListView's own sorter
        ' reorders the visible page by the same column and order.
        Call AddLicUsers()

        ' Perform the sort with these new sort options.
        LV_LicUsers.Sort()

    End Sub

    ''' <summary>
    ''' CheckedChanged fires both when this button becomes checked and when it is cleared, so
    ''' switching to either naming mode rebuilds the rows.
    ''' </summary>
    Private Sub rbtn_AnonymousUserNames_CheckedChanged(sender As Object, e As EventArgs) Handles rbtn_AnonymousUserNames.CheckedChanged

        LV_LicUsers.Items.Clear()
        Call AddLicUsers()

    End Sub

    Private Sub TSM_ExportUserList_Click(sender As Object, e As EventArgs) Handles TSM_ExportUserList.Click
        TPUsersReport.Show()
    End Sub

#Region " EnabledUsers Filter "
    ''' <summary>
    ''' The IsHandleCreated check skips the rebuild while the control has no window handle yet, such
    ''' as when Checked is set during form initialisation.
    ''' </summary>
    Private Sub CB_EnabledUsers_CheckedChanged(sender As Object, e As EventArgs) Handles CB_EnabledUsers.CheckedChanged
        If CB_EnabledUsers.IsHandleCreated Then
            Call UpdateFilter()
        End If
    End Sub

    Private Sub CB_DisabledUsers_CheckedChanged(sender As Object, e As EventArgs) Handles CB_DisabledUsers.CheckedChanged
        If CB_DisabledUsers.IsHandleCreated Then
            Call UpdateFilter()
        End If
    End Sub

    Private Sub CB_RemovedUsers_CheckedChanged(sender As Object, e As EventArgs) Handles CB_BlockedUsers.CheckedChanged
        If CB_BlockedUsers.IsHandleCreated Then
            Call UpdateFilter()
        End If
    End Sub

    ''' <summary>
    '''     Update filter display
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateFilter()

        ' BeginUpdate and EndUpdate suspend repainting while the rows are rebuilt.
        LV_LicUsers.BeginUpdate()
        ' The list is unfiltered only when all three boxes are checked and the search box shows
        ' its placeholder.
        If CB_EnabledUsers.Checked = True And CB_DisabledUsers.Checked = True And CB_BlockedUsers.Checked = True And Me.TB_Search.Text = LicUsersDefaultSearchText Then
            IsFiltered = False
            Label_Filtered.Visible = False
        Else
            IsFiltered = True
            Label_Filtered.Visible = True
        End If

        ' Back to page 1, since the new match count may give fewer pages than the current page
        ' number.
        PageCurrent = 1

        Call AddLicUsers()
        LV_LicUsers.EndUpdate()

    End Sub

    Private Sub TB_Search_Enter(sender As Object, e As EventArgs) Handles TB_Search.Enter
        ' Entering the box removes the placeholder so typing starts from empty; Leave puts it back
        ' in grey when nothing was typed.
        If Me.TB_Search.Text = LicUsersDefaultSearchText Then
            Me.TB_Search.Text = ""
            Me.TB_Search.ForeColor = System.Drawing.Color.Black
        End If
    End Sub

    Private Sub TB_Search_Leave(sender As Object, e As EventArgs) Handles TB_Search.Leave
        If Me.TB_Search.Text = "" Then
            Me.TB_Search.Text = LicUsersDefaultSearchText
            TB_Search.ForeColor = Color.DimGray
        End If
    End Sub

    ''' <summary>
    ''' System.Timers.Timer raises Elapsed on a thread pool thread, which is why its handler
    ''' marshals the search to the form's thread.
    ''' </summary>
    Private WithEvents TypeTimer As New Timers.Timer

    Private Sub TB_Search_TextChanged(sender As Object, e As EventArgs) Handles TB_Search.TextChanged
        ' Each text change restarts one 500 ms countdown, and AutoReset off makes it fire once.
        ' Typing "adm" quickly therefore triggers one search, 500 ms after the last key.
        TypeTimer.Interval = 500
        TypeTimer.AutoReset = False
        TypeTimer.Stop()
        TypeTimer.Start()
    End Sub

    Private Sub TypeTimer_Elapsed(sender As Object, e As ElapsedEventArgs) Handles TypeTimer.Elapsed
        If Me.InvokeRequired Then
            ' // We're not in the UI thread, so we need to call Invoke
            Me.Invoke(New BeginSearchDelegate(AddressOf BeginSearch))
            Return
        End If

        ' // Must be on the UI thread if we've got this far
        BeginSearch()
    End Sub

    Public Delegate Sub BeginSearchDelegate()

    Private Sub BeginSearch()

        ' Nothing happens while the placeholder is shown, so restoring it on Leave doesn't rebuild
        ' the list; clearing it on Enter does trigger a rebuild with an empty search.
        If Me.TB_Search.Text <> LicUsersDefaultSearchText Then
            LV_LicUsers.BeginUpdate()
            ' Inside this branch the text is never the placeholder, so the list is unfiltered only
            ' when the box is empty and all three boxes are checked; that case keeps the current
            ' page.
            If (Me.TB_Search.Text = LicUsersDefaultSearchText Or Me.TB_Search.TextLength = 0) And CB_EnabledUsers.Checked And CB_DisabledUsers.Checked And CB_BlockedUsers.Checked Then
                LV_LicUsers.Items.Clear()
                TB_Search.BackColor = Color.White
                IsFiltered = False
            Else
                LV_LicUsers.Items.Clear()
                PageCurrent = 1
                IsFiltered = True 'persist search term as search filter
            End If

            Call AddLicUsers()
            LV_LicUsers.EndUpdate()
        End If

    End Sub
#End Region

#Region " Pagination "

    ''' <summary>
    ''' The page buttons move one page, and AddLicUsers disables them at the ends. IsFiltered is
    ''' recomputed from the search text alone, since the checkboxes apply either way.
    ''' </summary>
    Private Sub btn_PageBack_Click(sender As Object, e As EventArgs) Handles btn_PageBack.Click
        PageCurrent = PageCurrent - 1
        LV_LicUsers.BeginUpdate()
        If Me.TB_Search.Text.Trim.Length = 0 Or Me.TB_Search.Text = LicUsersDefaultSearchText Then
            IsFiltered = False
        Else
            IsFiltered = True 'persist search term as search filter
        End If
        Call AddLicUsers()
        LV_LicUsers.EndUpdate()
    End Sub

    Private Sub btn_PageNext_Click(sender As Object, e As EventArgs) Handles btn_PageNext.Click
        PageCurrent = PageCurrent + 1
        LV_LicUsers.BeginUpdate()
        If Me.TB_Search.Text.Trim.Length = 0 Or Me.TB_Search.Text = LicUsersDefaultSearchText Then
            IsFiltered = False
        Else
            IsFiltered = True 'persist search term as search filter
        End If
        Call AddLicUsers()
        LV_LicUsers.EndUpdate()
    End Sub


#End Region

    ''' <summary>
    ''' Also handles MouseUp and does nothing; the context menu logic is in the other MouseUp
    ''' handler.
    ''' </summary>
    Private Sub LV_LicUsers_MouseUp(sender As Object, e As MouseEventArgs) Handles LV_LicUsers.MouseUp
    End Sub

#Region " Status display "

    ''' <summary>
    ''' Builds the range text into StatusLabelOverallItems and writes the three counters to the
    ''' status bar. Example: page 3 with 50 rows out of 250 matches and 100 per page gives "Users:
    ''' 201 - 250 of 250", and no rows give "Users: 0 - 0 of N". The parameters hide the class
    ''' fields of the same names. Only AddLicUsers copies the range text to the status label.
    ''' </summary>
    Private Sub UpdateLicenseUsage(DisplayedResultsCount As Integer, MatchResultCount As Integer, maxResultItems As Integer)

        If DisplayedResultsCount = 0 Then
            StatusLabelOverallItems = "Users: " & DisplayedResultsCount & " - " & DisplayedResultsCount & " of " & MatchResultCount
        Else
            StatusLabelOverallItems = "Users: " & maxResultItems * (PageCurrent - 1) + 1 & " - " & DisplayedResultsCount + (maxResultItems * (PageCurrent - 1)) & " of " & MatchResultCount
        End If

        TS_SL_EnabledCount.Text = ("Enabled Users: " & UsersEnabledCount)
        TS_SL_DisabledCount.Text = ("Disabled Users: " & UsersDisabledCount)
        TS_SL_BlockedCount.Text = ("Removed Users: " & UsersRemovedCount)

    End Sub

#End Region

    Private Sub TPUsers_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Ctrl+Alt+R shows the release-bindings group and sets AdvancedMode. KeyPreview is then
        ' turned off, so the form stops seeing keys before its controls.
        If e.Control And e.Alt And e.KeyCode.ToString = "R" Then
            KeyPreview = False
            GB_ReleaseLicenseBindings.Visible = True
            AdvancedMode = True
        End If
    End Sub

    ' for background worker to cancel task (if user closes the window)
    Private Sub TPUsers_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' On the first close during a fetch, the flag is set, cancellation is requested and this
        ' close is cancelled, so the form stays open until the fetch loop sees the flag.
        ' RunWorkerCompleted then calls Close again, which passes because the flag is already set.
        ' With no running worker the form closes at once.
        If RequestForCloseForm = False Then
            RequestForCloseForm = True ' set a global variable that the form was requested to close
            If BgWorker_GetTPUsers.IsBusy Then
                BgWorker_GetTPUsers.CancelAsync()
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows a folder picker, then a fixed message once a folder is chosen; the chosen folder is
    ''' not used.
    ''' </summary>
    Private Sub AddUsersToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddUsersToolStripMenuItem.Click
        Dim Dialog As New FolderBrowserDialog

        If Dialog.ShowDialog = DialogResult.OK Then
            MsgBox("Jeht klar. Wird jemacht!")
        End If

    End Sub

    Private Sub CloseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CloseToolStripMenuItem.Click
        Me.Close()
    End Sub

#Region " Online Help "

    Private Sub PB_Help_Click(sender As Object, e As EventArgs) Handles PB_Help.Click
        Call OpenOnlineHelp()
    End Sub

    Private Sub Label_Help_Click(sender As Object, e As EventArgs) Handles Label_Help.Click
        Call OpenOnlineHelp()
    End Sub

    ''' <summary>
    ''' Both help controls open the same page through Process.Start, which hands the address to the
    ''' system's default handler.
    ''' </summary>
    Private Sub OpenOnlineHelp()
        Process.Start("https://help.example/product-users")
    End Sub
#End Region

End Class
