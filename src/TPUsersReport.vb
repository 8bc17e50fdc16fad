''' <summary>
''' Lets the user choose a logo and the export options for a user report, then hands them to
''' CreateUserListReport to build and save it. The logo lives in CreateUserListReport.CustomLogo,
''' which is shared with that module and falls back to the about box logo. On save, the chosen
''' options are read into locals, TPUsers shows a busy state and its refresh and export menu items
''' are disabled, this form closes, and the report runs. The TPUsers controls are restored only
''' after CreateUserListReportInvoke returns.
''' </summary>
Public Class TPUsersReport
    Private Sub TPUsersReport_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The fallback makes sure a logo exists before its height and width are read below.
        If CreateUserListReport.CustomLogo Is Nothing Then
            CreateUserListReport.CustomLogo = TPDU_AboutBox.PB_Logo.Image
        End If
        PB_TPUserReport.Image = CreateUserListReport.CustomLogo
        Label_HeightValue.Text = CreateUserListReport.CustomLogo.Height
        Label_WidthValue.Text = CreateUserListReport.CustomLogo.Width
        ' The defaults follow the filter and anonymous-name choices currently in use on TPUsers.
        If TPUsers.IsFiltered = True Then
            rbtn_FilteredUsers.Checked = True
        End If
        If TPUsers.rbtn_AnonymousUserNames.Checked = True Then
            rbtn_AnonymousUserNames.Checked = True
        End If
    End Sub
    Private Sub btn_SaveUserList_Click(sender As Object, e As EventArgs) Handles btn_SaveUserList.Click
        Dim ExportFilteredUsers As Boolean
        Dim ShowUserNames As Boolean
        Dim FileType As Integer
        ' The date and time parts are not zero-padded, so one-digit values stay one digit.
        SaveFileDialog.FileName = "UserExport" & " " & "- " & "(Date_" & Date.Today.Month & "-" & Date.Today.Day & "-" & Date.Today.Year & "__Time_" & Date.Now.Hour & "_" & Date.Now.Minute & "_" & Date.Now.Second & ")"
        If SaveFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' FilterIndex is the 1-based position of the chosen filter, and it is passed on as the
            ' file type.
            FileType = SaveFileDialog.FilterIndex
            TPUsers.TSM_Refresh.Enabled = False
            TPUsers.TSM_ExportUserList.Enabled = False
            TPUsers.TS_ProgressBar.Visible = True
            TPUsers.TS_ProgressBar.Value = 0
            TPUsers.Label_FetchingUsers.Visible = True
            TPUsers.Label_FetchingUsers.Text = "Creating user report, please wait..."
            ' This lets TPUsers repaint its busy state before the report runs on this thread.
            Application.DoEvents()
            Dim SaveFilePath As String = SaveFileDialog.FileName
            If rbtn_FilteredUsers.Checked = True Then
                ExportFilteredUsers = True
            Else
                ExportFilteredUsers = False
            End If
            If rbtn_ShowUserNames.Checked = True Then
                ShowUserNames = True
            Else
                ShowUserNames = False
            End If
            ' The radio choices were already copied into locals, so closing the form first is
            ' fine.
            Me.Close()
            CreateUserListReport.CreateUserListReportInvoke(ExportFilteredUsers, ShowUserNames, FileType, SaveFilePath)
            TPUsers.TSM_Refresh.Enabled = True
            TPUsers.TSM_ExportUserList.Enabled = True
            TPUsers.TS_ProgressBar.Visible = False
            TPUsers.TS_ProgressBar.Value = 0
            TPUsers.Label_FetchingUsers.Visible = False
        End If
    End Sub

    Private Sub btn_TPUsersReportChoose_Click(sender As Object, e As EventArgs) Handles btn_TPUsersReportChoose.Click
        If OpenFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            Try
                ' Image.FromFile keeps the file open until the image is disposed.
                Dim ChosenLogo As Image = Image.FromFile(OpenFileDialog.FileName)
                ' A logo chosen before is released with its file; the about box keeps its own.
                If CreateUserListReport.CustomLogo IsNot TPDU_AboutBox.PB_Logo.Image Then CreateUserListReport.CustomLogo.Dispose()
                CreateUserListReport.CustomLogo = ChosenLogo
                PB_TPUserReport.Image = CreateUserListReport.CustomLogo
            Catch ex As Exception
                ' If loading fails, the previous logo stays in place.
                MsgBox(ex.Message, vbExclamation, Me.AcceptButton)
            End Try
            ' These lines sit outside the Try, so they always show whichever logo is current.
            Label_HeightValue.Text = CreateUserListReport.CustomLogo.Height
            Label_WidthValue.Text = CreateUserListReport.CustomLogo.Width
            Application.DoEvents()
        End If
    End Sub
End Class
