' Builds a report of the users in TPUsers.TPUserList and writes it to Path. FileType 1 produces a
' MIME multipart/related HTML document with its images embedded, and FileType 2 produces
' semicolon-separated text. CreateUserListReportInvoke moves the call onto Form1's thread when
' needed, because CreateReport reads and updates TPUsers controls (checkboxes, list view columns,
' progress bar, label). Both formats walk the list view's groups in order and, for each group,
' scan the whole user list for users whose LV_LicUserGroup is that group, so rows come out
' grouped. The user list is sorted in place as a side effect, and any other FileType writes
' nothing.
Imports System.IO
Imports System.Runtime.InteropServices.Marshal
Imports System.Drawing.Drawing2D
Imports System.Security.Permissions
Imports Microsoft.Win32
Imports System.Text
Imports System.Threading
Module CreateUserListReport

    ''' <summary>
    ''' Embedded as the first image part of the HTML report, under the same location that the page's
    ''' logo IMG tag points to.
    ''' </summary>
    Public CustomLogo As Image

    ''' <summary>
    ''' Same signature as CreateReport, so Control.Invoke can pass the four arguments through
    ''' unchanged.
    ''' </summary>
    Public Delegate Sub CreateUserListReportDelegate(ByVal IsFilteredUsers As Boolean, ByVal IsShowUserNames As Boolean, ByVal FileType As Integer, ByVal Path As String)

    ''' <summary>
    ''' Control.Invoke is synchronous: a background caller waits here until the whole report has
    ''' been built and written on Form1's thread.
    ''' </summary>
    Public Sub CreateUserListReportInvoke(ByVal IsFilteredUsers As Boolean, ByVal IsShowUserNames As Boolean, ByVal FileType As Integer, ByVal Path As String)
        If Form1.InvokeRequired Then
            Form1.Invoke(New CreateUserListReportDelegate(AddressOf CreateReport), IsFilteredUsers, IsShowUserNames, FileType, Path)
        Else
            CreateReport(IsFilteredUsers, IsShowUserNames, FileType, Path)
        End If
    End Sub

    ''' <summary>
    ''' Errors inside either format branch are shown in message boxes rather than thrown to the
    ''' caller; the sort and group copy before the Select run outside those handlers.
    ''' </summary>
    Public Sub CreateReport(ByVal IsFilteredUsers As Boolean, ByVal IsShowUserNames As Boolean, ByVal FileType As Integer, ByVal Path As String)

        ' LastGroup remembers the group whose header was last written, so the group title and
        ' column row are emitted once, before that group's first matching user.
        Dim CurrentGroup As ListViewGroup = Nothing
        Dim LastGroup As ListViewGroup = Nothing

        ' Only an initial capacity guess of 50 characters per user; the builder grows past it as
        ' needed.
        Dim sw As New StringBuilder(TPUsers.TPUserList.Count * 50)
        ' In the HTML part every '=' is written as =3D, its quoted-printable form, because that
        ' part declares quoted-printable encoding and a bare '=' would be read as an escape.
        Dim TDStart As String = "<div class=3Dtable><table cellspacing=3D0 cellpadding=3D3><th align=3Dleft><font color=""#FF9900""><h4>"
        Dim TDEnd As String = "</h4></font></th><tr class=3Dcolumn>"


        ' Sorts the shared list in place by the text of each user's group. List.Sort is not
        ' stable, so users in the same group may change relative order between reports.
        TPUsers.TPUserList.Sort(Function(x, y) x.LV_LicUserGroup.ToString.CompareTo(y.LV_LicUserGroup.ToString))
        ' A copy of the list view groups in display order; filtered reports compare against
        ' entries 0, 1 and 2, and VB's And evaluates both sides, so those three entries must
        ' exist.
        Dim LV_Groups As New List(Of ListViewGroup)

        For i = 0 To TPUsers.LV_LicUsers.Groups.Count - 1
            LV_Groups.Add(TPUsers.LV_LicUsers.Groups.Item(i))
        Next

        Select Case FileType

            Case 1

                Try

                    ' The multipart body uses the boundary declared below. Each part starts with
                    ' "--" plus that boundary, which is why the delimiter lines have two more
                    ' leading hyphens than the declared value.
                    sw.Append("MIME-Version: 1.0" & vbNewLine)
                    sw.Append("Content-Type: multipart/related;" & vbNewLine)
                    sw.Append(vbTab + "type=" + Chr(34) + "text/html" + Chr(34) + ";" & vbNewLine)
                    sw.Append(vbTab + "boundary=" + Chr(34) + "----=_NextPart_000_0003_01CD8FA3.F186B1B0" + Chr(34) & vbNewLine & vbNewLine)
                    sw.Append("------=_NextPart_000_0003_01CD8FA3.F186B1B0" & vbNewLine)
                    sw.Append("Content-Type: text/html;" & vbNewLine)
                    sw.Append(vbTab + "charset=" + Chr(34) + "utf-8" + Chr(34) & vbNewLine)
                    ' Under quoted-printable, a line ending in "=" is a soft break, which is how
                    ' the long DIV.table style below is split over three physical lines yet read
                    ' as one.
                    sw.Append("Content-Transfer-Encoding: quoted-printable" & vbNewLine & vbNewLine)

                    sw.Append("<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.01 Transitional//EN"" ""http://www.w3c.org/TR/1999/REC-html401-19991224/loose.dtd"">" & vbNewLine)
                    sw.Append("<html>" & vbNewLine)
                    sw.Append("<HEAD>" & vbNewLine)
                    sw.Append("<meta http-equiv=3DX-UA-Compatible content=3DIE=3D8,IE=3D9 />" & vbNewLine)
                    sw.Append("<STYLE type=3Dtext/css>" + "DIV.top" + " {PADDING-BOTTOM: 20px; PADDING-LEFT: 100px; PADDING-RIGHT: 100px; PADDING-TOP: 20px}</STYLE>" & vbNewLine)
                    sw.Append("<STYLE type=3Dtext/css>" + "DIV.table" + " {BORDER-TOP: rgb(217,217,217) 1px solid; BORDER-BOTTOM: rgb(211,211,211) 1px solid; BORDER-LEFT: rgb(217,217,217) 1px solid; BORDER-RIGHT: rgb(217,217,217) 1px solid; =" & vbNewLine &
                           "PADDING-BOTTOM: 10px; PADDING-LEFT: 10px; PADDING-RIGHT: -10px; PADDING-TOP: 0px; =" & vbNewLine &
                           "box-shadow: 7px 7px 20px rgba(50, 50, 50, 0.75); BACKGROUND-COLOR: rgb(245,245,245)}</STYLE>" & vbNewLine)
                    sw.Append("<STYLE type=3Dtext/css>" + "p" + " {margin:0px 30px 0px 0px;}</STYLE>" & vbNewLine)
                    sw.Append("<STYLE type=3Dtext/css>" + "p.indent" + " {text-indent: 10px;}</STYLE>" & vbNewLine)
                    sw.Append("<STYLE type=3Dtext/css>" + "tr.column" + " {BACKGROUND-COLOR: #EDEDED;}</STYLE>" + "</HEAD>" & vbNewLine)
                    sw.Append("<body>" & vbNewLine)

                    ' The logo IMG src equals the Content-Location of the logo part written after
                    ' the HTML, so a MIME-HTML viewer takes the image from that part. DateTime.Now
                    ' is formatted with the current culture.
                    sw.Append("<div class=3Dtop>" & "<table width=3D100%>" & "<tr>" & "<td align=3Dleft>" & "<IMG src=3D""file:///C:/res/Logo.png"">" & "</td>" & vbNewLine &
                              "<td align=3Dright>" & "<font color=3D696969>" & My.Application.Info.AssemblyName & "<br>Version: " & My.Application.Info.Version.ToString & "<br><br>User list created: " & DateTime.Now & "</font></td>" & "</tr>" & "</table>" & "</div>" & vbNewLine)
                    sw.Append("<table align=3Dcenter>" & "<tr>" & "<td>" & vbNewLine & "<DIV class=3Dbg>")
                    Try

                        sw.Append(TDStart + "ThinPrint Users" + TDEnd & vbNewLine)
                        ' The headline says Filtered or Complete only from the IsFilteredUsers
                        ' flag.
                        sw.Append("<tr><td><font size='24px' color=3DGray>Userlist: </font><font size='36px' color=3DDarkgray>")

                        If IsFilteredUsers = True Then
                            sw.Append("Filtered")
                        Else
                            sw.Append("Complete")
                        End If

                        sw.Append("</td></tr></table>" & "<table>")
                        ' These three totals come from TPUsers counters, not from the rows written
                        ' below, so they do not change with the filter.
                        sw.Append("<tr><td><font size='24px' color=3DGray>Enabled Users: </font><font size='36px' color=3DOrange>" & CStr(TPUsers.UsersEnabledCount) & "</td><td></font><font size='24px' color=3DGray>Disabled Users: </font><font size='36px' color=3DDarkgray>" & CStr(TPUsers.UsersDisabledCount) & "</td><td></font><font size='24px' color=3DGray>Removed Users: </font><font size='36px' color=3DDarkred>" & CStr(TPUsers.UsersRemovedCount) & "</td></tr></table>" & "<table>")

                        ' With an empty list no group sections or closing table tags are written,
                        ' but the body end and image parts still follow.
                        If TPUsers.TPUserList.Count > 0 Then
                            ' Counter counts rows actually written across all groups. It numbers
                            ' anonymous users (starting at 0 and continuing across groups) and
                            ' drives the progress bar.
                            Dim Counter As Integer = 0
                            For Each CurrentGroup In LV_Groups

                                ' When filtering, the first three groups are skipped by reference
                                ' identity if their checkbox is unchecked: group 0 by enabled, 1
                                ' by disabled, 2 by blocked.
                                If IsFilteredUsers = True Then

                                    If TPUsers.CB_EnabledUsers.Checked = False And CurrentGroup Is LV_Groups(0) Then
                                        Continue For
                                    End If

                                    If TPUsers.CB_DisabledUsers.Checked = False And CurrentGroup Is LV_Groups(1) Then
                                        Continue For
                                    End If

                                    If TPUsers.CB_BlockedUsers.Checked = False And CurrentGroup Is LV_Groups(2) Then
                                        Continue For
                                    End If

                                End If

                                ' Each group rescans the whole list, so the work is groups times
                                ' users; only users in the current group produce rows.
                                For Each TPUser As TPUser In TPUsers.TPUserList

                                    If IsFilteredUsers = True Then
                                        If TPUserFilter.TPUserIsMatchFilter(TPUser) = False Then
                                            Continue For
                                        End If
                                    End If

                                    If TPUser.LV_LicUserGroup Is CurrentGroup Then
                                        ' A group with no matching user never reaches this point,
                                        ' so it gets no title or column row in the report.
                                        If Not CurrentGroup Is LastGroup Then

                                            LastGroup = CurrentGroup

                                            sw.Append("<td>" & "<br></td>" & vbNewLine)
                                            sw.Append("<tr><td><font face=3DArial size=18 color=3DGrey>" & CurrentGroup.ToString & "</font><hr></td></tr>")

                                            sw.Append("<tr class=3Dcolumn>")
                                            ' Column captions are copied from the list view, while
                                            ' the cells below follow a fixed order (name, user,
                                            ' SID, two enabled flags, two dates, status), so the
                                            ' two line up only if the list view uses that order.
                                            For i = 0 To TPUsers.LV_LicUsers.Columns.Count - 1
                                                sw.Append("<td><p>" + "<font color=3DGrey><i>" & TPUsers.LV_LicUsers.Columns(i).Text + "</i></font></p></td>")
                                            Next
                                            sw.Append("</tr>")

                                        End If

                                        ' Picks the row icon by comparing group text. Each src
                                        ' names an ImageList index (group 0 uses 1.png, group 1
                                        ' uses 0.png, group 2 uses 2.png) matching the
                                        ' Content-Location of the image parts written later.
                                        Select Case CurrentGroup.ToString

                                            Case LV_Groups(0).ToString
                                                sw.Append("<tr>" & "<td>" & "<p><IMG src=3D""file:///C:/res/1.png""> ")
                                            Case LV_Groups(1).ToString
                                                sw.Append("<tr>" & "<td>" & "<p><IMG src=3D""file:///C:/res/0.png""> ")
                                            Case LV_Groups(2).ToString
                                                sw.Append("<tr>" & "<td>" & "<p><IMG src=3D""file:///C:/res/2.png""> ")
                                        End Select

                                        If IsShowUserNames = True Then
                                            ' HtmlEncode makes characters such as < and & in
                                            ' directory names display as text instead of markup.
                                            sw.Append(System.Net.WebUtility.HtmlEncode(TPUser.ADSI_DisplayName) & "</p>" & "</td>" & "<td>" & "<p>" & System.Net.WebUtility.HtmlEncode(TPUser.ADSI_User) & "</p>" & "</td>")
                                        Else
                                            ' Both name columns get the same placeholder, for
                                            ' example "Anonymous User 4" for the fifth row
                                            ' written.
                                            sw.Append("Anonymous User " & Counter & "</p>" & "</td>" & "<td>" & "<p>" & "Anonymous User " & Counter & "</p>" & "</td>")
                                        End If

                                        sw.Append("<td>" & "<p>" & TPUser.ADSI_SID & "</p>" & "</td>")

                                        If TPUser.ADSI_IsTPEnabled = True Then
                                            sw.Append("<td>" & "<p><font color=3DOrange>" & "Enabled" & "</font></p>" & "</td>")
                                        Else
                                            sw.Append("<td>" & "<p>" & "Disabled" & "</p>" & "</td>")
                                        End If

                                        If TPUser.ADSI_IsTPMPEnabled = True Then
                                            sw.Append("<td>" & "<p><font color=3DOrange>" & "Enabled" & "</font></p>" & "</td>")
                                        Else
                                            sw.Append("<td>" & "<p>" & "Disabled" & "</p>" & "</td>")
                                        End If

                                        ' Compares against the default value of the date's type;
                                        ' in that case both the enabled and release date cells are
                                        ' left blank.
                                        If TPUser.ADSI_EnabledDate = Nothing Then
                                            sw.Append("<td>" & "<p>" & " " & "</p>" & "</td>" & "<td>" & "<p>" & " " & "</p>" & "</td>")
                                        Else
                                            sw.Append("<td>" & "<p>" & TPUser.ADSI_EnabledDate & "</p>" & "</td>" & "<td>" & "<p>" & TPUser.ADSI_LicReleaseDate & "</p>" & "</td>")
                                        End If

                                        ' Status text comes from the numeric ADSI_UserStatus (1
                                        ' bound, 2 released, 3 blocked, 0 missing free license, 4
                                        ' none); any other value writes no status cell. The text
                                        ' export below derives its status from flags instead.
                                        If TPUser.ADSI_UserStatus = 1 Then
                                            sw.Append("<td>" & "<p><font color=3DOrange>" & TPUsers.strLicUsedBoundStatus & "</p>" & "</td>")
                                        ElseIf TPUser.ADSI_UserStatus = 2 Then
                                            sw.Append("<td>" & "<p><font color=3D458B00>" & TPUsers.strLicUsedReleaseStatus & "</p></td>")
                                        ElseIf TPUser.ADSI_UserStatus = 3 Then
                                            sw.Append("<td>" & "<p><font color=3DDarkred>" & TPUsers.strBlockedStatus & "</p>" & "</td>")
                                        ElseIf TPUser.ADSI_UserStatus = 0 Then
                                            sw.Append("<td>" & "<p><font color=3DDarkred>" & TPUsers.strFreeLicenseMissingStatus & "</p></td>")
                                        ElseIf TPUser.ADSI_UserStatus = 4 Then
                                            sw.Append("<td>" & "<p>" & TPUsers.strNoLicAssignedStatus & "</p></td>")
                                        End If

                                        ' Exit For leaves only the user loop for this group; later
                                        ' groups are still visited, and the partial report is
                                        ' still saved.
                                        If TPUsers.RequestForCloseForm = True Then
                                            Exit For
                                        End If

                                        Counter += 1
                                        ' Percent of all users, not of filtered ones. For example,
                                        ' 3 rows of 12 users gives 25, so a filtered report may
                                        ' finish below 100.
                                        TPUsers.TS_ProgressBar.Value = (Counter / TPUsers.TPUserList.Count) * 100
                                        ' Pumps the message queue so the bar repaints and a close
                                        ' request can set RequestForCloseForm during the loop.
                                        Application.DoEvents()

                                        sw.Append("</tr>")

                                    End If

                                Next

                            Next

                            sw.Append("</table>" & "</div>" & "</div>" & "<br>" & vbNewLine)

                        End If

                    Catch ex As Exception
                        ' After this message the method continues and saves whatever HTML was
                        ' built up to the failure.
                        MsgBox("Error: [User Report] " & ex.Message, MsgBoxStyle.Critical)
                    End Try

                    sw.Append("</body>" & "</html>" & vbNewLine)

                    ' Image parts follow the HTML part and are base64 encoded; their
                    ' Content-Location values are the URLs that the IMG tags in the HTML
                    ' reference.
                    sw.Append("------=_NextPart_000_0003_01CD8FA3.F186B1B0" & vbNewLine)
                    sw.Append("Content-Type: image/png" & vbNewLine)
                    sw.Append("Content-Transfer-Encoding: base64" & vbNewLine)
                    sw.Append("Content-Location: file:///C:/res/Logo.png" & vbNewLine & vbNewLine)

                    sw.Append(ImageConverter.ImageToBase64String(CustomLogo) + vbNewLine)

                    ' Every ImageList image is embedded as i.png by its index, including any the
                    ' report's icons never use.
                    For i = 0 To TPUsers.ImageList.Images.Count - 1

                        sw.Append("------=_NextPart_000_0003_01CD8FA3.F186B1B0" & vbNewLine)
                        sw.Append("Content-Type: image/png" & vbNewLine)
                        sw.Append("Content-Transfer-Encoding: base64" & vbNewLine)
                        sw.Append("Content-Location: file:///C:/res/" + CStr(i) + ".png" & vbNewLine & vbNewLine)

                        sw.Append(ImageConverter.ImageToBase64String(TPUsers.ImageList.Images.Item(i)) + vbNewLine)

                    Next

                    ' The closing delimiter ends with "--", which ends the multipart body.
                    sw.Append("------=_NextPart_000_0003_01CD8FA3.F186B1B0--" & vbNewLine)

                    Try
                        ' An existing file at Path is overwritten. The text is UTF-8, as the HTML part
                        ' declares, without a byte order mark before the MIME header.
                        My.Computer.FileSystem.WriteAllText(Path, sw.ToString, False, New UTF8Encoding(False))
                        ' DoEvents repaints the label, then Sleep holds the calling thread, which
                        ' is Form1's when reached through the Invoke, for one second.
                        TPUsers.Label_FetchingUsers.Text = "Creating user report, Completed!"
                        Application.DoEvents()
                        Thread.Sleep(1000)
                    Catch ex As Exception
                        MsgBox("Error" & vbNewLine & ex.Message, MsgBoxStyle.Exclamation, "Error")
                    End Try

                Catch ex As Exception
                    MsgBox("Error" & vbNewLine & ex.Message, MsgBoxStyle.Exclamation, "Save Report")
                End Try

            ' Semicolon-separated text with one line per user. Values are written as-is, without
            ' quoting or escaping.
            Case 2

                Try

                    ' Header line of list view column captions; each field, including the last, is
                    ' followed by ';'.
                    For i = 0 To TPUsers.LV_LicUsers.Columns.Count - 1
                        sw.Append(TPUsers.LV_LicUsers.Columns(i).Text + ";")
                    Next
                    sw.Append(vbNewLine)

                    If TPUsers.TPUserList.Count > 0 Then

                        Dim Counter As Integer = 0
                        For Each CurrentGroup In LV_Groups

                            If IsFilteredUsers = True Then

                                If TPUsers.CB_EnabledUsers.Checked = False And CurrentGroup Is LV_Groups(0) Then
                                    Continue For
                                End If

                                If TPUsers.CB_DisabledUsers.Checked = False And CurrentGroup Is LV_Groups(1) Then
                                    Continue For
                                End If

                                If TPUsers.CB_BlockedUsers.Checked = False And CurrentGroup Is LV_Groups(2) Then
                                    Continue For
                                End If

                            End If

                            For Each TPUser As TPUser In TPUsers.TPUserList

                                If IsFilteredUsers = True Then
                                    If TPUserFilter.TPUserIsMatchFilter(TPUser) = False Then
                                        Continue For
                                    End If
                                End If

                                If TPUser.LV_LicUserGroup Is CurrentGroup Then

                                    If IsShowUserNames = True Then
                                        sw.Append(TPUser.ADSI_DisplayName & ";" & TPUser.ADSI_User & ";")
                                    Else
                                        ' The second field gets a "Domain/" prefix, for example
                                        ' "Anonymous User 0;Domain/Anonymous User 0;".
                                        sw.Append("Anonymous User " & Counter & ";Domain/Anonymous User " & Counter & ";")
                                    End If
                                    sw.Append(TPUser.ADSI_SID & ";")
                                    ' Booleans are written as True or False, and the dates that
                                    ' follow use the current culture's format.
                                    sw.Append(TPUser.ADSI_IsTPEnabled.ToString & ";")
                                    sw.Append(TPUser.ADSI_IsTPMPEnabled & ";")
                                    sw.Append(TPUser.ADSI_EnabledDate & ";" & TPUser.ADSI_LicReleaseDate & ";")

                                    ' Status from flags: not blocked with either enabled gives
                                    ' released, blocked with either enabled gives bound, blocked
                                    ' with neither gives blocked, and anything else gives no
                                    ' license. The missing-free-license text of the HTML report
                                    ' never appears here.
                                    If TPUser.ADSI_ISLicBlocked = False And (TPUser.ADSI_IsTPEnabled = True Or TPUser.ADSI_IsTPMPEnabled = True) Then
                                        sw.Append(TPUsers.strLicUsedReleaseStatus & ";")
                                    ElseIf TPUser.ADSI_ISLicBlocked = True And (TPUser.ADSI_IsTPEnabled = True Or TPUser.ADSI_IsTPMPEnabled = True) Then
                                        sw.Append(TPUsers.strLicUsedBoundStatus & ";")
                                    ElseIf TPUser.ADSI_ISLicBlocked = True And TPUser.ADSI_IsTPEnabled = False And TPUser.ADSI_IsTPMPEnabled = False Then
                                        sw.Append(TPUsers.strBlockedStatus & ";")
                                    Else
                                        sw.Append(TPUsers.strNoLicAssignedStatus & ";")
                                    End If

                                    sw.Append(vbNewLine)

                                    If TPUsers.RequestForCloseForm = True Then
                                        Exit For
                                    End If

                                    Counter += 1
                                    TPUsers.TS_ProgressBar.Value = (Counter / TPUsers.TPUserList.Count) * 100
                                    Application.DoEvents()

                                End If

                            Next

                        Next

                    End If

                    Try
                        ' Overwrites any existing file, using the FileSystem default encoding
                        ' rather than the explicit UTF-8 without a byte order mark used by the
                        ' HTML branch.
                        My.Computer.FileSystem.WriteAllText(Path, sw.ToString, False)
                        TPUsers.Label_FetchingUsers.Text = "Creating user report, Completed!"
                        Application.DoEvents()
                        Thread.Sleep(1000)
                    Catch ex As Exception
                        MsgBox("Error" & vbNewLine & ex.Message, MsgBoxStyle.Exclamation, "Error")
                    End Try

                Catch ex As Exception
                    MsgBox("Error" & vbNewLine & ex.Message, MsgBoxStyle.Exclamation, "Save Report")
                End Try

        End Select

    End Sub

End Module
