' Builds a single multipart/related web-archive report from what Form1 currently shows (labels,
' list views and shared lists), plus HotfixOverview's columns and HFCollection, and writes it to
' the path it is given. CreateTPDUReportInvoke moves the work onto the UI thread, and
' CreateTPDUReport then appends everything to one string in a fixed order: the MIME and HTML head
' with its CSS, the system section, one Try-wrapped section per topic, and finally base64 image
' parts. Each image part's Content-Location matches an IMG src written in the HTML, which is how
' the reader links the pictures. A section that throws shows a message box and keeps whatever
' markup it had already appended, and the following sections still run. The colour palette and
' current_group are set once and shared by every section.
Imports RenroNo.Form1
Imports RenroNo.MSHotFixes

Module CreateReport

    ''' <summary>
    ''' Same signature as CreateTPDUReport, so Invoke can call it with the path passed as the single
    ''' element of an object array.
    ''' </summary>
    Delegate Sub CreateTPDUReportDelegate(ByVal Path As String)

    ''' <summary>
    ''' The report reads many Form1 controls, so the work is moved onto the UI thread. Invoke blocks
    ''' the caller until the report has been written. The default instance Form1 is one per thread,
    ''' so the shown window is taken from the open forms.
    ''' </summary>
    Sub CreateTPDUReportInvoke(ByVal Path As String)
        ' A form named Form1 must be open. If it is not, the OpenForms indexer gives Nothing and
        ' reading InvokeRequired throws before any report work starts.
        If Application.OpenForms("Form1").InvokeRequired Then
            Dim d As New CreateTPDUReportDelegate(AddressOf CreateTPDUReport)
            ' Exceptions inside the report are mostly caught there and shown as message boxes on
            ' the UI thread, so the calling thread usually just waits for the call to return.
            Application.OpenForms("Form1").Invoke(d, New Object() {Path})
        Else
            ' The caller is already on the UI thread, so the report runs directly.
            CreateTPDUReport(Path)
        End If
    End Sub

    ''' <summary>
    ''' Reads every control it needs straight from Form1, so it must run on the UI thread. Each
    ''' section opens with MainTableHeadFont and closes with its own table and div end tags. The
    ''' outer Try covers the head, the header and the image parts, and the file write has its own
    ''' Try, so a failed write never drops the string built so far without a message.
    ''' </summary>
    Sub CreateTPDUReport(ByVal Path As String)

        ' EZPColor is used only inside HTML attributes, while EZPColor2 and EZPColor3 are used
        ' only inside the CSS blocks. Because the CSS is free of "=", those two need no
        ' quoted-printable prefix.
        Dim EZPColor As String
        Dim EZPColor2 As String
        Dim EZPColor3 As String

        ' Teal is used when any of the three ezeep components is installed and orange otherwise.
        ' The same test gates the ezeep section below.
        If IsEZPPrintAppInstalled Or IsEZPConnectorInstalled Or IsEZPConnectorPSInstalled Then
            ' The leading "3D" completes the quoted-printable escape for "=". After "color=" it
            ' yields "color=3D129CC2", which the reader decodes to color=129CC2.
            EZPColor = "3D129CC2"
            EZPColor2 = "#129CC2"
            EZPColor3 = "#A0DAEA"
        Else
            EZPColor = "3DFF9900"
            EZPColor2 = "#FF9900"
            EZPColor3 = "#FFC477"
        End If

        ' current_group is shared by every grouped section and is never reset between them. Each
        ' section therefore starts with whatever group name the previous section stored last.
        Dim current_group As String = Nothing

        ' Built once and then copied into body. It holds the outer MIME headers, the first part's
        ' headers and the complete HTML head.
        Dim mimeheader As String = Nothing

        ' Starts as Nothing. VB's "&" treats Nothing as an empty string, so the first append needs
        ' no initial value.
        Dim body As String = Nothing

        ' Every "=" in the HTML is written as "=3D" because the MIME header declares the HTML
        ' part quoted-printable, where "=" starts an escape. New markup must follow the same rule,
        ' or the reader will misdecode the two characters after a bare "=".
        Dim MainTableHeadFont As String = "<div class=3Dtable><table cellspacing=3D0 cellpadding=3D3><th align=3Dleft><font color=" & EZPColor & "><h4>"
        ' Leaves a "tr class=column" row open. Sections that list columns fill it with header
        ' cells and then close it with "</tr>", so that closing tag must follow the header loop.
        Dim MainTableHeadFontEnd As String = "</h4></font></th><tr class=3Dcolumn>"

        ' Holds only the declarations and the closing "}" of a CSS rule. It completes the
        ' "input#hide:checked ~ .show:before {" rule whose selector and content line come just
        ' before it in the head. Every colour is EZPColor2, so the gradient is flat.
        Dim ezeepbutton As String = "-webkit-box-shadow:inset 0px 1px 0px 0px " & EZPColor2 & ";" + vbNewLine +
        "box-shadow:inset 0px 1px 0px 0px " & EZPColor2 & ";" + vbNewLine +
        "background:-webkit-gradient( linear, left top, left bottom, color-stop(0.05, " & EZPColor2 & "), color-stop(1, " & EZPColor2 & ") );" + vbNewLine +
        "background:-moz-linear-gradient( center top, " & EZPColor2 & " 5%, " & EZPColor2 & " 100% );" + vbNewLine +
        "filter:progid:DXImageTransform.Microsoft.gradient(startColorstr='" & EZPColor2 & "', endColorstr='" + EZPColor2 & "');" + vbNewLine +
        "background-color:" & EZPColor2 & ";" + vbNewLine +
        "-webkit-border-top-left-radius:20px;" + vbNewLine +
        "-moz-border-radius-topleft:20px;" + vbNewLine +
        "border-top-left-radius:20px;" + vbNewLine +
        "-webkit-border-top-right-radius:20px;" + vbNewLine +
        "-moz-border-radius-topright:20px;" + vbNewLine +
        "border-top-right-radius:20px;" + vbNewLine +
        "-webkit-border-bottom-right-radius:20px;" + vbNewLine +
        "-moz-border-radius-bottomright:20px;" + vbNewLine +
        "border-bottom-right-radius:20px;" + vbNewLine +
        "-webkit-border-bottom-left-radius:20px;" + vbNewLine +
        "-moz-border-radius-bottomleft:20px;" + vbNewLine +
        "border-bottom-left-radius:20px;" + vbNewLine +
        "text-indent:0;" + vbNewLine +
        "border:1px solid " & EZPColor2 & ";" + vbNewLine +
        "display:inline-block;" + vbNewLine +
        "color:#ffffff;" + vbNewLine +
        "font-family:Arial;" + vbNewLine +
        "font-size:15px;" + vbNewLine +
        "font-weight:bold;" + vbNewLine +
        "font-style:normal;" + vbNewLine +
        "height:25px;" + vbNewLine +
        "line-height:25px;" + vbNewLine +
        "width:150px;" + vbNewLine +
        "text-decoration:none;" + vbNewLine +
        "text-align:center;" + vbNewLine +
        "text-shadow:1px 0px 0px " & EZPColor2 & ";" + vbNewLine +
        "}" + vbNewLine

        ' Same declarations in EZPColor3. It completes the "input#show:checked ~ .hide:before {"
        ' rule, so the "Hide all Updates" label uses the lighter palette while the details are
        ' shown.
        Dim ezeepbutton_hover As String = "-webkit-box-shadow:inset 0px 1px 0px 0px " & EZPColor3 & ";" + vbNewLine +
        "box-shadow:inset 0px 1px 0px 0px " & EZPColor3 & ";" + vbNewLine +
        "background:-webkit-gradient( linear, left top, left bottom, color-stop(0.05, " & EZPColor3 & "), color-stop(1, " & EZPColor3 & ") );" + vbNewLine +
        "background:-moz-linear-gradient( center top, " & EZPColor3 & " 5%, " & EZPColor3 & " 100% );" + vbNewLine +
        "filter:progid:DXImageTransform.Microsoft.gradient(startColorstr='" & EZPColor3 & "', endColorstr='" + EZPColor3 & "');" + vbNewLine +
        "background-color:" & EZPColor3 & ";" + vbNewLine +
        "-webkit-border-top-left-radius:20px;" + vbNewLine +
        "-moz-border-radius-topleft:20px;" + vbNewLine +
        "border-top-left-radius:20px;" + vbNewLine +
        "-webkit-border-top-right-radius:20px;" + vbNewLine +
        "-moz-border-radius-topright:20px;" + vbNewLine +
        "border-top-right-radius:20px;" + vbNewLine +
        "-webkit-border-bottom-right-radius:20px;" + vbNewLine +
        "-moz-border-radius-bottomright:20px;" + vbNewLine +
        "border-bottom-right-radius:20px;" + vbNewLine +
        "-webkit-border-bottom-left-radius:20px;" + vbNewLine +
        "-moz-border-radius-bottomleft:20px;" + vbNewLine +
        "border-bottom-left-radius:20px;" + vbNewLine +
        "text-indent:0;" + vbNewLine +
        "border:1px solid " & EZPColor3 & ";" + vbNewLine +
        "display:inline-block;" + vbNewLine +
        "color:#ffffff;" + vbNewLine +
        "font-family:Arial;" + vbNewLine +
        "font-size:15px;" + vbNewLine +
        "font-weight:bold;" + vbNewLine +
        "font-style:normal;" + vbNewLine +
        "height:25px;" + vbNewLine +
        "line-height:25px;" + vbNewLine +
        "width:150px;" + vbNewLine +
        "text-decoration:none;" + vbNewLine +
        "text-align:center;" + vbNewLine +
        "text-shadow:1px 0px 0px " & EZPColor3 & ";" + vbNewLine +
        "}" + vbNewLine

        ' Each part delimiter is the boundary parameter with "--" in front. That is why the
        ' separator lines carry two more dashes than the quoted boundary, and the last delimiter
        ' also ends in "--". Changing the boundary means changing all of these together.
        Try
            'MIMEHeader
            mimeheader = mimeheader & "MIME-Version: 1.0" + vbNewLine +
                "Content-Type: multipart/related;" + vbNewLine +
                vbTab + "type=" & Chr(34) & "text/html" & Chr(34) & ";" + vbNewLine +
                vbTab + "boundary=" & Chr(34) & "----=_NextPart_000_0003_01CD8FA3.F186B1B0" & Chr(34) + vbNewLine +
                vbNewLine +
                "------=_NextPart_000_0003_01CD8FA3.F186B1B0" + vbNewLine +
                "Content-Type: text/html;" + vbNewLine +
                vbTab + "charset=" & Chr(34) & "utf-8" & Chr(34) + vbNewLine +
                "Content-Transfer-Encoding: quoted-printable" + vbNewLine +
                vbNewLine +
                "<!DOCTYPE HTML PUBLIC " & Chr(34) & "-//W3C//DTD HTML 4.01 Transitional//EN" & Chr(34) & " " & Chr(34) & "http://www.w3c.org/TR/1999/REC-html401-19991224/loose.dtd" & Chr(34) & ">" + vbNewLine +
                "<html>" + vbNewLine +
                "<HEAD>" + vbNewLine +
                "<meta http-equiv=3DX-UA-Compatible content=3DIE=3D11.0000/>" + vbNewLine +
                "<STYLE type=3Dtext/css>DIV.top {PADDING-BOTTOM: 20px; PADDING-LEFT: 100px; PADDING-RIGHT: 100px; PADDING-TOP: 20px}</STYLE>" + vbNewLine +
                "<STYLE type=3Dtext/css>DIV.table {BORDER-TOP: rgb(217,217,217) 1px solid; BORDER-BOTTOM: rgb(211,211,211) 1px solid; BORDER-LEFT: rgb(217,217,217) 1px solid; BORDER-RIGHT: rgb(217,217,217) 1px solid; =" + vbNewLine +
                "PADDING-BOTTOM: 10px; PADDING-LEFT: 10px; PADDING-RIGHT: -10px; PADDING-TOP: 0px; =" + vbNewLine +
                "box-shadow: 7px 7px 20px rgba(50, 50, 50, 0.75); BACKGROUND-COLOR: rgb(245,245,245)}</STYLE>" + vbNewLine +
                "<STYLE type=3Dtext/css>p {margin:0px 30px 0px 0px;}</STYLE>" + vbNewLine +
                "<STYLE type=3Dtext/css>p.indent {text-indent: 10px;}</STYLE>" + vbNewLine +
                "<STYLE type=3Dtext/css>tr.column {BACKGROUND-COLOR: #EDEDED;}" + vbNewLine +
                "input#show, input#hide {" + vbNewLine +
                "display:none;" + vbNewLine +
                "}" + vbNewLine +
                "input#show:checked ~ .show:before {" + vbNewLine +
                "content: ''" + vbNewLine +
                "}" + vbNewLine +
                "input#show:checked ~ .hide:before {" + vbNewLine +
                "content: 'Hide all Updates';" + vbNewLine +
                ezeepbutton_hover + vbNewLine +
                "input#hide:checked ~ .hide:before {" + vbNewLine +
                "content: ''" + vbNewLine +
                "}" + vbNewLine +
                "input#hide:checked ~ .show:before {" + vbNewLine +
                "content: 'Show all Updates';" + vbNewLine +
                ezeepbutton + vbNewLine +
                "table#content {" + vbNewLine +
                "display: block;" + vbNewLine +
                "-webkit-transition: opacity 1s ease-out;" + vbNewLine +
                "transition: opacity 1s ease-out;" + vbNewLine +
                "opacity: 0;" + vbNewLine +
                "height: 0;" + vbNewLine +
                "font-size: 0;" + vbNewLine +
                "overflow: hidden;" + vbNewLine +
                "}" + vbNewLine +
                "input#show:checked ~ table#content {" + vbNewLine +
                "opacity: 1;" + vbNewLine +
                "font-size: 100%;" + vbNewLine +
                "height: auto;" + vbNewLine +
                "}" + vbNewLine +
                "input#hide:checked ~ table#content {" + vbNewLine +
                "display: block;" + vbNewLine +
                "-webkit-transition: opacity 1s ease-out;" + vbNewLine +
                "transition: opacity 1s ease-out;" + vbNewLine +
                "opacity: 0;" + vbNewLine +
                "height: 0;" + vbNewLine +
                "font-size: 0;" + vbNewLine +
                "overflow: hidden;" + vbNewLine +
                "}" + vbNewLine +
                "</STYLE></HEAD><body>" + vbNewLine
            ' From here on body sits inside the quoted-printable HTML part. The lines in the head
            ' that end in a lone "=" are soft line breaks, which the reader joins to the following
            ' line.
            body = body & mimeheader


            'Header
            body = body &
                "<div class=3Dtop><table width=3D100%><tr><td align=3Dleft><IMG src=3D" & Chr(34) & "file:///C:/res/Logo.png" & Chr(34) & "></td>" + vbNewLine +
                "<td align=3Dright><font color=3D696969>" & My.Application.Info.AssemblyName & "<br>Version: " & My.Application.Info.Version.ToString & "<br><br>Report created: " & CStr(Date.Now) & "</font></td></tr></table></div>" + vbNewLine

            ' Every section table below sits inside this centred wrapper cell.
            body = body & "<table align=3Dcenter><tr><td>" + vbNewLine
            body = body & "<DIV class=3Dbg>"

            'SysInfo
            body = body & MainTableHeadFont & "System Information" & MainTableHeadFontEnd + vbNewLine

            ' Each row pairs a caption label's text with the text of the control that holds its
            ' value. The row's look therefore follows whatever Form1 currently displays.
            body = body & "<tr><td><font color=3D696969>" & Form1.LabelComputerName.Text & "</font></td><td>" & Form1.ComputerName.Text & "</td></tr>" + vbNewLine
            body = body & "<tr><td><font color=3D696969>" & Form1.LabelOperatingSystem.Text & "</font></td><td>" & Form1.OperatingSystem.Text & "</b></td></tr>" + vbNewLine
            body = body & "<tr><td><font color=3D696969>" & Form1.Label_WindowsVersion.Text & "</font></td><td>" & Form1.ServicePack.Text & "</td></tr>" + vbNewLine
            body = body & "<tr><td><font color=3D696969>" & Form1.LabelBuild.Text & "</font></td><td>" & Form1.Build.Text & "</td></tr>" + vbNewLine
            body = body & "<tr><td><font color=3D696969>" & Form1.LabelArchitecture.Text & "</font></td><td>" & Form1.Architecture.Text & "</td></tr>" + vbNewLine
            body = body & "<tr><td><font color=3D696969>" & Form1.LabelPhysicalMemory.Text & "</font></td><td>" & Form1.PysicalMemory.Text & "</td></tr>" + vbNewLine
            body = body & "<tr><td><font color=3D696969>" & Form1.LabelSpoolDirectory.Text & "</font></td><td>" & Form1.SpoolDirectory.Text & "</td></tr>" + vbNewLine

            ' Closes the table and the div class=table frame that MainTableHeadFont opened for the
            ' system section.
            body = body & "</table></div><br>" + vbNewLine

            'Hotfixes
            Try
                ' The heading leaves a column row open. Exactly one of the two branches below
                ' either puts a group heading before it or fills it with column names and closes
                ' it.
                body = body & MainTableHeadFont & "Recommended Updates" & MainTableHeadFontEnd + vbNewLine

                ' With groups, only the first item's group name is written as a heading, and no
                ' column header cells are written. Without groups, the column names fill the open
                ' row instead. Items(0) must exist whenever groups exist.
                If Form1.LV_Hotfixes.Groups.Count > 0 Then
                    ' current_group is still Nothing at this point, because this is the first
                    ' grouped section. The test is therefore true whenever the list has groups.
                    If current_group IsNot Form1.LV_Hotfixes.Items(0).Group.ToString Then
                        current_group = Form1.LV_Hotfixes.Items(0).Group.ToString
                        If current_group IsNot Form1.LV_Hotfixes.Items(0).Group.ToString Then
                            body = body & "<td><br></td>" + vbNewLine
                        End If
                        ' The heading cell stores the group name in current_group. The licence
                        ' section's group test later starts from this value.
                        body = body & "<tr><td><font face=3DArial size=18 color=3DGrey>" & current_group & "</font><hr></td></tr>"
                    End If
                Else
                    ' Fills the open column row left by MainTableHeadFontEnd with one cell per
                    ' list-view column.
                    For i As Integer = 0 To Form1.LV_Hotfixes.Columns.Count - 1
                        body = body & "<td><p><font color=3DGrey><i>" & Form1.LV_Hotfixes.Columns(i).Text & "</i></font></p></td>"
                    Next
                    body = body & "</tr>"
                End If

                ' Writes one row per hotfix item. Each row is an icon followed by one cell per
                ' column.
                For j As Integer = 0 To Form1.LV_Hotfixes.Items.Count - 1 Step 1
                    If Form1.LV_Hotfixes.Items(j).Text IsNot "" Then
                        ' SubItems(1) equal to "Yes" selects image 0, and anything else selects
                        ' image 2. Every item needs at least two subitems, or the section stops at
                        ' the first short item.
                        If Form1.LV_Hotfixes.Items(j).SubItems(1).Text = "Yes" Then
                            body = body & "<tr><td><p><IMG src=3D" & Chr(34) & "file:///C:/res/0.png" & Chr(34) & "> "
                        Else
                            body = body & "<tr><td><p><IMG src=3D" & Chr(34) & "file:///C:/res/2.png" & Chr(34) & "> "
                        End If
                        For k As Integer = 0 To Form1.LV_Hotfixes.Columns.Count - 1
                            If k = 0 Then
                                ' Only the first column becomes a link. Its target is looked up in
                                ' HFHashTable by the item's first cell text. For a missing key,
                                ' Hashtable.Item gives Nothing, which ends up as an empty href.
                                body = body & "<a href=3D" & CStr(Form1.HFHashTable.Item(Form1.LV_Hotfixes.Items(j).SubItems(0).Text)) & ">" & Form1.LV_Hotfixes.Items(j).SubItems(k).Text & "</a></td><td><p>"
                            Else
                                body = body & Form1.LV_Hotfixes.Items(j).SubItems(k).Text & "</td><td><p>"
                            End If
                        Next
                        body = body & "</p></td></tr>"
                    End If

                Next
                body = body + "</table><br>" + vbNewLine

                ' The two hidden radio buttons share the name "group", so at most one is checked.
                ' The CSS sibling selectors ("~") read their state to show or collapse
                ' table#content and to set the label text through ::before. The inputs must stay
                ' before the labels and the table, as siblings of both. Because "hide" starts
                ' checked, the overview opens collapsed and shows the "Show all Updates" label.
                body = body & "<INPUT class=3Dclassname name=3Dgroup id=3Dshow type=3Dradio>" + vbNewLine
                body = body & "<INPUT class=3Dclassname name=3Dgroup id=3Dhide type=3Dradio checked=3D>" + vbNewLine
                body = body & "<LABEL class=3Dhide for=3Dhide></LABEL>" + vbNewLine
                body = body & "<LABEL class=3Dshow for=3Dshow></LABEL>" + vbNewLine


                ' The id "content" is what the head's CSS targets, so renaming it disconnects the
                ' show/hide behaviour.
                body = body & "<table id=3Dcontent cellspacing=3D0 cellpadding=3D3><tr class=3Dcolumn>"

                ' Header names come from HotfixOverview's list view, but each row below writes
                ' exactly three fields. Headers and cells line up only while that list view has
                ' three columns.
                For i As Integer = 0 To HotfixOverview.LV_HotfixOverview.Columns.Count - 1
                    body = body & "<td><p><font color=3DGrey><i>" & HotfixOverview.LV_HotfixOverview.Columns(i).Text & "</i></font></p></td>"
                Next

                body = body & "</tr>"

                ' HFCollection provides the rows in its own enumeration order. This order is
                ' independent of the update list above.
                For Each hotfix As MSHotFix In HFCollection
                    body = body & "<tr><td><p>"
                    ' The link can contain "=", for example in a query string, so it is escaped to
                    ' "=3D" to survive quoted-printable decoding. HFID and the other fields are
                    ' inserted as they are.
                    body = body & "<a href=3D" & hotfix.HFLink.Replace("=", "=3D") & ">" & hotfix.HFID & "</p></td>"
                    body = body & "<td><p>" & hotfix.HFDescription & "</p></td>"
                    body = body & "<td><p>" & hotfix.HFInstalledOn & "</p></td>"
                    body = body & "</tr>"
                Next

                body = body + "</table>" + vbNewLine

                body = body + "</div><br>" + vbNewLine
            Catch ex As Exception
                ' Whatever markup this section appended before the failure stays in body, and the
                ' products section still follows.
                MsgBox("Error: [Save Report - Hotfixes] " & ex.Message, MsgBoxStyle.Critical)

            End Try

            'Software
            Try
                body = body & MainTableHeadFont & "Installed Products" & MainTableHeadFontEnd + vbNewLine

                ' Column names fill the open header row before any product rows are written.
                For i As Integer = 0 To Form1.LV_Products.Columns.Count - 1
                    body = body & "<td><p><font color=3DGrey><i>" & Form1.LV_Products.Columns(i).Text & "</i></font></p></td>"
                Next
                body = body & "</tr>"

                If Form1.LV_Products.Items.Count > 0 Then
                    For i As Integer = 0 To Form1.LV_Products.Items.Count - 1
                        ' The icon depends on which product filter matches first. A product
                        ' matching none of the three, such as an error row, gets no icon, but its
                        ' row and cells are still written.
                        If filter_DalroToProduct.IsMatch(Form1.LV_Products.Items(i).Text) Then
                            ' The three filters are tried in order, and the first match decides
                            ' the icon (6, 4 or 7). A name matching several filters therefore
                            ' takes the earliest one.
                            body = body & "<tr><td><p><IMG src=3D" & Chr(34) & "file:///C:/res/6.png" & Chr(34) & "> "
                        ElseIf filter_dalrotiaProduct.IsMatch(Form1.LV_Products.Items(i).Text) Then
                            body = body & "<tr><td><p><IMG src=3D" & Chr(34) & "file:///C:/res/4.png" & Chr(34) & "> "
                        ElseIf filter_VMwareProduct.IsMatch(Form1.LV_Products.Items(i).Text) Then
                            body = body & "<tr><td><p><IMG src=3D" & Chr(34) & "file:///C:/res/7.png" & Chr(34) & "> "
                        Else
                            body = body & "<tr><td><p>"
                        End If
                        For j As Integer = 0 To Form1.LV_Products.Columns.Count - 1
                            body = body & Form1.LV_Products.Items(i).SubItems(j).Text & "</p></td><td><p>"
                        Next
                        body = body & "</p></td></tr>"
                    Next
                End If
                body = body + "</table></div><br>" + vbNewLine
            Catch ex As Exception
                MsgBox("Error: [Save Report - Products] " & ex.Message, MsgBoxStyle.Critical)
            End Try

            'ezeep
            If IsEZPPrintAppInstalled Or IsEZPConnectorInstalled Or IsEZPConnectorPSInstalled Then
                ' Uses the same three-way test as the colour choice at the top. The orange palette
                ' and this section are therefore never in the report together.
                Try
                    body = body & MainTableHeadFont & "Ezeep Blue" & MainTableHeadFontEnd + vbNewLine

                    Dim ezeepimage As Integer
                    ' Selects ImageList picture 16 or 17 by the ezeepUrlAvailable flag. The number
                    ' goes straight into the file name, which matches an image part written at the
                    ' end.
                    If Form1.ezeepUrlAvailable = True Then
                        ezeepimage = 16
                    Else
                        ezeepimage = 17
                    End If
                    ' This row closes the heading's table, and a new plain table starts for the
                    ' status line. The div frame stays open until the configuration table is
                    ' finished.
                    body = body & "<tr><td><hr><font color=3DGrey><b><i><IMG src=3D" & Chr(34) & "file:///C:/res/" & ezeepimage & ".png" & Chr(34) & "> " + Form1.Label_ezeepAccAddressValue.Text & "</i></b></font><hr></td></tr></table>"
                    body = body & "<table><tr><td><font color=3DGrey>" & Form1.Label_ezeepStatus.Text & "</font></td><td>" & Form1.Label_ezeepStatusValue.Text & "</td></tr>"
                    body = body & "</table><br>" + vbNewLine

                    ' The user and organisational-unit GUID rows go in their own table. The
                    ' caption and value come from the paired labels.
                    body = body + "<table><tr><td><font color=3D696969>" & Form1.Label_ezpUserGUID.Text & "</font></td><td>" & Form1.Label_ezpUserGUIDValue.Text & "</td></tr>" + vbNewLine
                    body = body + "<tr><td><font color=3D696969>" & Form1.Label_ezpOUGUID.Text & "</font></td><td>" & Form1.Label_ezpOUGUIDValue.Text & "</td></tr>" + vbNewLine
                    body = body + "</tr></table><br>" + vbNewLine

                    body = body + "<table><tr class=3Dcolumn><td><font color=3DGrey><i>Configuration</i></font></td></tr>"
                    ' Each comma is replaced by a CRLF plus "<br>", so every comma-separated item
                    ' appears on its own line. For example, "a,b" becomes "a", a line break, then
                    ' "<br>b". The commas themselves are dropped.
                    body = body + "<tr><td>" & Form1.DecodedAccessToken.Replace(",", Chr(13) & Chr(10) + "<br>") & "</font></td></tr>"
                    body = body & "</table></div><br>" + vbNewLine
                Catch ex As Exception
                    MsgBox("Error: [Save Report - ezeep Configuration] " & ex.Message, MsgBoxStyle.Critical)
                End Try
            End If

            'LicenseServer
            Try
                ' The whole section, heading included, is written only when LicenseServer is set.
                If LicenseServer IsNot Nothing Then
                    body = body & MainTableHeadFont & "DalroTo License Server" & MainTableHeadFontEnd + vbNewLine

                    If WMIAvailability = False Then
                        ' When WMI is unavailable, a warning row comes first. It closes the
                        ' heading table and opens a bare one, which the address row below then
                        ' uses.
                        body = body & "<tr><td><IMG src=3D" & Chr(34) & "file:///C:/res/2.png" & Chr(34) & "> " + Form1.Label_LicensesWarning.Text & "</td></tr></table><table>"
                    End If

                    Dim ImageNumber As Integer
                    If LicenseServer IsNot Nothing Then
                        ' Picks the status picture by precedence: an open port gives 16; failing
                        ' that, an ICMP reply or a connected remote WMI scope gives 21; otherwise
                        ' 17. For example, a closed port with ICMP answering yields 21, whatever
                        ' WMI reports.
                        If LSPortAvailability = True Then
                            ImageNumber = 16
                        Else
                            If LSICMPAvailability = True Then
                                ImageNumber = 21
                            Else
                                ' Reads IsConnected on WMIManagementScopeRemote, so that object
                                ' must exist whenever both the port and ICMP checks are False.
                                If WMIManagementScopeRemote.IsConnected = True Then
                                    ImageNumber = 21
                                Else
                                    ImageNumber = 17
                                End If
                            End If
                        End If
                    Else
                        ImageNumber = 22
                    End If

                    ' The address row closes the current table. Status and last-sync go into a new
                    ' table inside the same frame.
                    body = body & "<tr><td><hr><font color=3DGrey><b><i><IMG src=3D" & Chr(34) & "file:///C:/res/" & ImageNumber & ".png" & Chr(34) & "> " + Form1.Label_LSAddressValue.Text & "</i></b></font><hr></td></tr></table>"
                    body = body & "<table><tr><td><font color=3DGrey>" & Form1.Label_LSStatus.Text & "</font></td><td>" & Form1.Label_LSStatusValue.Text & "</td></tr>"
                    body = body & "<tr><td><font color=3DGrey>" & Form1.Label_LastSync.Text & "</font></td><td>" & Form1.Label_LastSyncValue.Text & "</td></tr>"
                    body = body & "</table></div><br>" + vbNewLine
                End If
            Catch ex As Exception
                MsgBox("Error: [Save Report - DalroToLicenseServer] " & ex.Message, MsgBoxStyle.Critical)
            End Try

            'Licenses
            Try
                ' With no licence items, the section writes nothing at all, not even its heading.
                If Form1.LV_Licenses.Items.Count > 0 Then
                    body = body & MainTableHeadFont & "License Keys" & MainTableHeadFontEnd + vbNewLine

                    ' Three summary rows (overall, blocked and applied licences) are written
                    ' before the per-key list, each value taken from its paired label.
                    body = body & "<table><tr><td><font color=3DGrey>" & Form1.Label_OverallLics.Text & "</font></td><td><font color=3DDarkSeaGreen><b>" & Form1.Label_OverallLicsValue.Text & "</b></font></td></tr>"
                    body = body & "<tr><td><font color=3DGrey>" & Form1.Label_BlockedLics.Text & "</font></td><td><font color=3DGrey><b>" & Form1.Label_BlockedLicsValue.Text & "</b></font></td></tr>"
                    body = body & "<tr><td><font color=3DGrey>" & Form1.Label_LicApplied.Text & "</font></td><td><font color=3DFF9900>" & Form1.Label_LicAppliedValue.Text & "</font></td></tr>"
                    body = body & "</table><br>" + vbNewLine

                    ' The per-key list gets its own table. Each group inside it has a heading and
                    ' a repeated column-header row.
                    body = body & "<table cellspacing=3D0 cellpadding=3D3>" + vbNewLine
                    For g As Integer = 0 To Form1.LV_Licenses.Items.Count - 1
                        ' A heading and column row are written whenever the item's group differs,
                        ' by the IsNot test, from current_group. The first item is compared with
                        ' the value the hotfix section left behind.
                        If current_group IsNot Form1.LV_Licenses.Items(g).Group.ToString Then
                            current_group = Form1.LV_Licenses.Items(g).Group.ToString
                            ' A spacer cell goes before every heading except one for the first
                            ' item's group. Headings are thus visually separated without a gap at
                            ' the top.
                            If current_group IsNot Form1.LV_Licenses.Items(0).Group.ToString Then
                                body = body & "<td><br></td>" + vbNewLine
                            End If
                            body = body & "<tr><td><font face=3DArial size=18 color=3DGrey>" & current_group & "</font><hr></td></tr>"

                            body = body & "<tr class=3Dcolumn>"
                            For h As Integer = 0 To Form1.LV_Licenses.Columns.Count - 1
                                body = body & "<td><p><font color=3DGrey><i>" & Form1.LV_Licenses.Columns(h).Text & "</i></font></p></td>"
                            Next
                            body = body & "</tr>"
                        End If
                        ' Icon precedence: text containing "Appropriate" gives 2, then a
                        ' "subscription" registration key gives 11, activated and valid gives 12,
                        ' valid gives 13, and invalid gives 14. LicRegistrationKeyList,
                        ' LicActivatedList and LicValidList are indexed by the same g, so they
                        ' must run parallel to LV_Licenses.Items. A shorter list throws and ends
                        ' the section through the Catch.
                        If Form1.LV_Licenses.Items(g).SubItems(0).Text.Contains("Appropriate") Then
                            body = body & "<tr><td><p><IMG src=3D" & Chr(34) & "file:///C:/res/2.png" & Chr(34) & "> "
                        ElseIf LicRegistrationKeyList(g) = "subscription" Then
                            body = body & "<tr><td><p><IMG src=3D" & Chr(34) & "file:///C:/res/11.png" & Chr(34) & "> "
                        ElseIf LicActivatedList(g) = True And LicValidList(g) = True Then
                            body = body & "<tr><td><p><IMG src=3D" & Chr(34) & "file:///C:/res/12.png" & Chr(34) & "> "
                        ElseIf LicValidList(g) = True Then
                            body = body & "<tr><td><p><IMG src=3D" & Chr(34) & "file:///C:/res/13.png" & Chr(34) & "> "
                        ElseIf LicValidList(g) = False Then
                            body = body & "<tr><td><p><IMG src=3D" & Chr(34) & "file:///C:/res/14.png" & Chr(34) & "> "
                        Else
                            body = body & "<tr><td><p><IMG src=3D" & Chr(34) & "file:///C:/res/11.png" & Chr(34) & "> "
                        End If
                        For h As Integer = 0 To Form1.LV_Licenses.Columns.Count - 1
                            body = body & Form1.LV_Licenses.Items(g).SubItems(h).Text & "</td><td>"
                            ' Subscription rows stop after the first cell. With four columns, such
                            ' a row shows only its first column's text.
                            If LicRegistrationKeyList(g) = "subscription" Then Exit For
                        Next
                        body = body & "</p></td></tr>"
                    Next
                    body = body + "</table></div><br>" + vbNewLine
                End If
            Catch ex As Exception
                MsgBox("Error: [Save Report - Licenses] " & ex.Message, MsgBoxStyle.Critical)
            End Try

            'Services
            Try
                body = body & MainTableHeadFont & "Services" & MainTableHeadFontEnd + vbNewLine

                ' Column names fill the open header row. Every service row below writes the same
                ' number of cells.
                For i As Integer = 0 To Form1.LV_Services.Columns.Count - 1
                    body = body & "<td><p><font color=3DGrey><i>" & Form1.LV_Services.Columns(i).Text & "</i></font></p></td>"
                Next

                body = body & "</tr>"

                If Form1.LV_Services.Items.Count > 0 Then
                    For i As Integer = 0 To Form1.LV_Services.Items.Count - 1
                        ' The status text in SubItems(1) selects the icon: "Running" gives 8,
                        ' "Stopped" gives 9, and any other text gives 10. The comparison is exact
                        ' and case-sensitive.
                        If Form1.LV_Services.Items(i).SubItems(1).Text = "Running" Then
                            body = body & "<tr><td><p><IMG src=3D" & Chr(34) & "file:///C:/res/8.png" & Chr(34) & "> "
                        ElseIf Form1.LV_Services.Items(i).SubItems(1).Text = "Stopped" Then
                            body = body & "<tr><td><p><IMG src=3D" & Chr(34) & "file:///C:/res/9.png" & Chr(34) & "> "
                        Else
                            body = body & "<tr><td><p><IMG src=3D" & Chr(34) & "file:///C:/res/10.png" & Chr(34) & "> "
                        End If
                        For j As Integer = 0 To Form1.LV_Services.Columns.Count - 1
                            body = body & Form1.LV_Services.Items(i).SubItems(j).Text & "</p></td><td><p>"
                        Next
                        body = body & "</p></td></tr>"
                    Next
                End If
                body = body + "</table></div><br>" + vbNewLine
            Catch ex As Exception
                MsgBox("Error: [Save Report - Services] " & ex.Message, MsgBoxStyle.Critical)
            End Try

            'BuiltInfo
            Try
                body = body & MainTableHeadFont & "Version Information" & MainTableHeadFontEnd + vbNewLine

                ' An empty list leaves only the heading, followed by the table and div close
                ' below.
                If Form1.LV_Version.Items.Count > 0 Then
                    For i As Integer = 0 To Form1.LV_Version.Items.Count - 1
                        ' Uses the same group-change test as the licence list, this time starting
                        ' from whatever group the licence section, or failing that the hotfix
                        ' section, stored last.
                        If current_group IsNot Form1.LV_Version.Items(i).Group.ToString Then
                            current_group = Form1.LV_Version.Items(i).Group.ToString
                            If current_group IsNot Form1.LV_Version.Items(0).Group.ToString Then
                                body = body & "<td><br></td>" + vbNewLine
                            End If
                            body = body & "<tr><td><font face=3DArial size=18 color=3DGrey>" & current_group & "</font><hr></td></tr>"

                            body = body & "<tr class=3Dcolumn>"
                            For h As Integer = 0 To Form1.LV_Version.Columns.Count - 1
                                body = body & "<td><p class=3Dindent><font color=3DGrey><i>" & Form1.LV_Version.Columns(h).Text & "</i></font></p></td>"
                            Next
                            body = body & "</tr>"
                        End If
                        body = body + "<tr>"

                        ' Each row writes one cell per column. The colour or icon decision is made
                        ' per cell, but some conditions depend only on the row.
                        For j As Integer = 0 To Form1.LV_Version.Columns.Count - 1
                            ' When TPGL is set and the first cell matches filter_TPGL, every cell
                            ' of the row is written in the orange font. This test comes first, so
                            ' such a row never gets the warning icon.
                            If TPGL = True And filter_TPGL.IsMatch(Form1.LV_Version.Items(i).SubItems(0).Text) Then
                                body = body & "<td><p class=3Dindent><font color=3D" & Chr(34) & "#FF9900" & Chr(34) & ">" & Form1.LV_Version.Items(i).SubItems(j).Text & "</font></p></td>"
                            ElseIf j = 0 And Form1.LV_Version.Items(i).SubItems(0).Text.Contains("Warning:") Then
                                body = body & "<td><p class=3Dindent><IMG src=3D" & Chr(34) & "file:///C:/res/2.png" & Chr(34) & ">" & Form1.LV_Version.Items(i).SubItems(j).Text & "</font></p></td>"
                            Else
                                body = body & "<td><p class=3Dindent>" & Form1.LV_Version.Items(i).SubItems(j).Text & "</p></td>"
                            End If
                        Next
                        body = body & "</tr>"
                    Next
                End If
                body = body & "</table></div><br>" + vbNewLine
            Catch ex As Exception
                MsgBox("Error: [Save Report - Version Information] " & ex.Message, MsgBoxStyle.Critical)
            End Try

            'Logs
            Try
                body = body & MainTableHeadFont & "DalroTo Logging" & MainTableHeadFontEnd + vbNewLine

                ' Walks the groups, then scans every item for each group. Rows therefore come out
                ' grouped in Groups order, whatever order the items are in.
                If Form1.LV_Logging.Items.Count > 0 Then
                    For i As Integer = 0 To Form1.LV_Logging.Groups.Count - 1
                        ' Unlike the other sections, current_group is set for every group without
                        ' comparison, so each group gets exactly one heading.
                        current_group = Form1.LV_Logging.Groups.Item(i).ToString
                        ' Adds a spacer before each heading except the first group's.
                        If current_group IsNot Form1.LV_Logging.Groups.Item(0).ToString Then
                            body = body & "<td><br></td>" + vbNewLine
                        End If
                        body = body & "<tr><td><font face=3DArial size=18 color=3DGrey>" & current_group & "</font><hr></td></tr>"

                        body = body & "<tr class=3Dcolumn>"
                        ' Column 0 is left out of both the header and the rows. k also starts at 1
                        ' below, so headers and cells stay aligned.
                        For h As Integer = 1 To Form1.LV_Logging.Columns.Count - 1
                            body = body & "<td><p class=3Dindent><font color=3DGrey><i>" & Form1.LV_Logging.Columns(h).Text & "</i></font></p></td>"
                        Next
                        body = body & "</tr>"

                        For j As Integer = 0 To Form1.LV_Logging.Items.Count - 1
                            ' Items are matched to the group by comparing string values. An item
                            ' whose group text matches no group name is never written.
                            If Form1.LV_Logging.Items(j).Group.ToString = current_group Then
                                body = body + "<tr>"

                                For k As Integer = 1 To Form1.LV_Logging.Columns.Count - 1
                                    Dim CellFont As String

                                    ' Column 1 of the first group's rows takes EZPColor. Column 2
                                    ' turns green only when its text is exactly "Enabled", and all
                                    ' other cells stay grey.
                                    If k = 1 And i = 0 Then
                                        CellFont = "<font color=" & EZPColor & ">"
                                    ElseIf k = 2 And Form1.LV_Logging.Items(j).SubItems(2).Text = "Enabled" Then
                                        CellFont = "<font color=3D458B00>"
                                    Else
                                        CellFont = "<font color=3D696969>"
                                    End If

                                    ' For rows with at least four subitems, column 3's colour
                                    ' copies its BackColor, but only for exactly Gold or Red. Rows
                                    ' with fewer subitems skip the column-3 cell entirely rather
                                    ' than reading past the end. With four columns, such a row
                                    ' gets two cells.
                                    If Form1.LV_Logging.Items(j).SubItems.Count > 3 Then
                                        If k = 3 And Form1.LV_Logging.Items(j).SubItems(3).BackColor = Color.Gold Then
                                            CellFont = "<font color=3DGold>"
                                        ElseIf k = 3 And Form1.LV_Logging.Items(j).SubItems(3).BackColor = Color.Red Then
                                            CellFont = "<font color=3DRed>"
                                        End If
                                    ElseIf k = 3 And Form1.LV_Logging.Items(j).SubItems.Count < 4 Then
                                        Continue For
                                    End If
                                    body = body & "<td><p class=3Dindent>" & CellFont & Form1.LV_Logging.Items(j).SubItems(k).Text & "</font></p></td>"
                                Next
                                body = body + "</tr>"
                            End If
                        Next

                    Next
                    ' The log directory row is written once after all groups, and only when there
                    ' is at least one log item.
                    body = body & "<tr><td><br><font color=3DGrey>Log file path: <hr>" & Form1.TPLogDir & "</font><hr></td></tr>"
                End If

                body = body + "</table></div><br>" + vbNewLine
            Catch ex As Exception
                MsgBox("Error: [Save Report - DalroTo Logging] " & ex.Message, MsgBoxStyle.Critical)
            End Try

            'Dumps
            Try
                ' This frame holds two tables: monitored processes first, then dump files. The div
                ' closes only after the second table.
                body = body & MainTableHeadFont & "User-Mode Dumps" & MainTableHeadFontEnd + vbNewLine

                ' The processes sub-heading uses the caption label's text, in the same large grey
                ' style as group headings.
                body = body & "<tr><td><font face=3DArial size=18 color=3DGrey>" & Form1.Label_MonitoredProcesses.Text & "</font><hr></td></tr>"
                body = body & "<tr class=3Dcolumn>"

                For i As Integer = 0 To Form1.LV_Processes.Columns.Count - 1
                    body = body & "<td><p><font color=3DGrey><i>" & Form1.LV_Processes.Columns(i).Text & "</i></font></p></td>"
                Next

                body = body & "</tr>"
                If Form1.LV_Processes.Items.Count > 0 Then
                    For i As Integer = 0 To Form1.LV_Processes.Items.Count - 1
                        ' Rows with more than one subitem write every column. Rows with one
                        ' subitem write one cell fewer, so with two columns a single-subitem row
                        ' writes just its first cell.
                        If Form1.LV_Processes.Items(i).SubItems.Count > 1 Then
                            body = body & "<tr><td><p><IMG src=3D" & Chr(34) & "file:///C:/res/15.png" & Chr(34) & "> "
                            For j As Integer = 0 To Form1.LV_Processes.Columns.Count - 1
                                body = body & Form1.LV_Processes.Items(i).SubItems(j).Text & "</p></td><td><p>"
                            Next
                            body = body & "</p></td></tr>"
                        Else
                            body = body & "<tr><td><p><IMG src=3D" & Chr(34) & "file:///C:/res/15.png" & Chr(34) & "> "
                            For j As Integer = 0 To Form1.LV_Processes.Columns.Count - 2
                                body = body & Form1.LV_Processes.Items(i).SubItems(j).Text & "</p></td><td><p>"
                            Next
                            body = body & "</p></td></tr>"
                        End If
                    Next
                End If

                ' Closes the processes table only. The spacer cell separates it from the dump-file
                ' table that follows in the same frame.
                body = body & "<td><br></td></table>" + vbNewLine

                body = body & "<table cellspacing=3D0 cellpadding=3D3><tr><td><font face=3DArial size=18 color=3DGrey>" & Form1.Label_DumpFiles.Text & "</font><hr></td></tr>"
                body = body & "<tr class=3Dcolumn>"

                For i As Integer = 0 To Form1.LV_Dumps.Columns.Count - 1
                    body = body & "<td><p><font color=3DGrey><i>" & Form1.LV_Dumps.Columns(i).Text & "</i></font></p></td>"
                Next

                body = body & "</tr>"
                If Form1.LV_Dumps.Items.Count > 0 Then
                    ' Every dump row gets picture 20 and one cell per column, followed by the
                    ' usual empty trailing cell.
                    For i As Integer = 0 To Form1.LV_Dumps.Items.Count - 1
                        body = body & "<tr><td><p><IMG src=3D" & Chr(34) & "file:///C:/res/20.png" & Chr(34) & "> "
                        For j As Integer = 0 To Form1.LV_Dumps.Columns.Count - 1
                            body = body & Form1.LV_Dumps.Items(i).SubItems(j).Text & "</p></td><td><p>"
                        Next
                        body = body & "</p></td></tr>"
                    Next
                End If

                body = body + "</table></div><br>" + vbNewLine
            Catch ex As Exception
                MsgBox("Error: [Save Report - User-Mode Dumps] " & ex.Message, MsgBoxStyle.Critical)
            End Try

            'Other
            body = body + "</body></html>" + vbNewLine

            ' This delimiter ends the HTML part. The logo part's Content-Location must equal the
            ' IMG src used in the header, or the logo is not shown.
            body = body + "------=_NextPart_000_0003_01CD8FA3.F186B1B0" + vbNewLine +
                "Content-Type: image/png" + vbNewLine +
                "Content-Transfer-Encoding: base64" + vbNewLine +
                "Content-Location: file:///C:/res/Logo.png" + vbNewLine +
                vbNewLine
            ' The logo is taken from TPDU_AboutBox's picture box rather than from the ImageList,
            ' so its file name is not a number.
            body = body & ImageConverter.ImageToBase64String(TPDU_AboutBox.PB_Logo.Image) & vbNewLine

            ' Writes one part per ImageList image, named by its index. For example, index 8
            ' becomes 8.png, the name the running-service rows reference. Any picture number used
            ' above must be below Images.Count, or its part is never written.
            For i As Integer = 0 To Form1.ImageList.Images.Count - 1
                body = body + "------=_NextPart_000_0003_01CD8FA3.F186B1B0" + vbNewLine +
                    "Content-Type: image/png" + vbNewLine +
                    "Content-Transfer-Encoding: base64" + vbNewLine +
                    "Content-Location: file:///C:/res/" & i & ".png" + vbNewLine +
                    vbNewLine
                body = body & ImageConverter.ImageToBase64String(Form1.ImageList.Images(i)) & vbNewLine
            Next

            ' The final delimiter carries a trailing "--", which marks the end of the multipart
            ' body.
            body = body + "------=_NextPart_000_0003_01CD8FA3.F186B1B0--" + vbNewLine
            ' Trim removes the final newline and any leading whitespace before the header. The
            ' file therefore starts directly with "MIME-Version".
            body = body.Trim
            ' The write has its own Catch, so a bad path or an access error gives a short error
            ' box after the full report string has been built.
            Try
                ' False overwrites any existing file at Path rather than appending to it. The text is
                ' UTF-8, as the HTML part declares, without a byte order mark before the MIME header.
                My.Computer.FileSystem.WriteAllText(Path, body, False, New System.Text.UTF8Encoding(False))

            Catch ex As Exception
                MsgBox("Error" + vbNewLine + ex.Message, MsgBoxStyle.Exclamation, "Error")
            End Try

        Catch ex As Exception
            ' Catches failures outside the per-section handlers, such as in the head, the header
            ' or the image parts. In that case nothing is written.
            MsgBox("Error" + vbNewLine + ex.Message, MsgBoxStyle.Exclamation, "Save Report")
        End Try
    End Sub

End Module
