''' <summary>
''' Holds one user's record (object id and path, account name, display name, SID, enabled and
''' licence-release dates, four status flags, a status number, and the ListView group and image
''' index used to show it) and decides whether that user passes the search box on the TPUsers form.
''' The constructor copies its arguments into private fields. Each ADSI_ or LV_ property is a plain
''' get/set pass-through over one field, with no validation or change notification.
''' TPUserIsMatchFilter reads only ADSI_DisplayName, ADSI_User and ADSI_SID, plus the form's search
''' text and the name-mode radio button.
''' </summary>
Public Class TPUser
    Public Sub New(ADSI_ObjectID As Integer,
                   ADSI_ObjectPath As String,
                   ADSI_User As String,
                   ADSI_DisplayName As String,
                   ADSI_SID As String,
                   ADSI_EnabledDate As Date,
                   ADSI_EnabledDateTime As Date,
                   ADSI_LicReleaseDate As Date,
                   ADSI_IsTPEnabled As Boolean,
                   ADSI_IsTPMPEnabled As Boolean,
                   ADSI_ISLicBlocked As Boolean,
                   ADSI_IsUserRemoved As Boolean,
                   ADSI_UserStatus As Integer,
                   LV_LicUserGroup As ListViewGroup)
        ' Arguments are stored as given, with no trimming, Nothing checks or conversion, so the
        ' filter later sees exactly what the caller passed in.
        ObjectID = ADSI_ObjectID
        ObjectPath = ADSI_ObjectPath
        User = ADSI_User
        DisplayName = ADSI_DisplayName
        SID = ADSI_SID
        EnabledDate = ADSI_EnabledDate
        EnabledDateTime = ADSI_EnabledDateTime
        LicReleaseDate = ADSI_LicReleaseDate
        IsTPEnabled = ADSI_IsTPEnabled
        IsTPMPEnabled = ADSI_IsTPMPEnabled
        ISLicBlocked = ADSI_ISLicBlocked
        IsUserRemoved = ADSI_IsUserRemoved
        UserStatus = ADSI_UserStatus
        LicUserGroup = LV_LicUserGroup
        LicUserImage = LV_LicUserImage
    End Sub

    Public Property ADSI_ObjectID As Integer
        Get
            Return ObjectID
        End Get
        Set(ByVal Value As Integer)
            ObjectID = Value
        End Set
    End Property

    Public Property ADSI_ObjectPath As String
        Get
            Return ObjectPath
        End Get
        Set(ByVal Value As String)
            ObjectPath = Value
        End Set
    End Property

    Public Property ADSI_User As String
        Get
            Return User
        End Get
        Set(ByVal Value As String)
            User = Value
        End Set
    End Property

    Public Property ADSI_DisplayName As String
        Get
            Return DisplayName
        End Get
        Set(ByVal Value As String)
            DisplayName = Value
        End Set
    End Property

    Public Property ADSI_SID As String
        Get
            Return SID
        End Get
        Set(ByVal Value As String)
            SID = Value
        End Set
    End Property

    Public Property ADSI_EnabledDate As Date
        Get
            Return EnabledDate
        End Get
        Set(ByVal Value As Date)
            EnabledDate = Value
        End Set
    End Property

    Public Property ADSI_EnabledDateTime As Date
        Get
            Return EnabledDateTime
        End Get
        Set
            EnabledDateTime = Value
        End Set
    End Property

    Public Property ADSI_LicReleaseDate As Date
        Get
            Return LicReleaseDate
        End Get
        Set(ByVal Value As Date)
            LicReleaseDate = Value
        End Set
    End Property

    Public Property ADSI_IsTPEnabled As Boolean
        Get
            Return IsTPEnabled
        End Get
        Set(ByVal Value As Boolean)
            IsTPEnabled = Value
        End Set
    End Property

    Public Property ADSI_IsTPMPEnabled As Boolean
        Get
            Return IsTPMPEnabled
        End Get
        Set(ByVal Value As Boolean)
            IsTPMPEnabled = Value
        End Set
    End Property

    Public Property ADSI_ISLicBlocked As Boolean
        Get
            Return ISLicBlocked
        End Get
        Set(ByVal Value As Boolean)
            ISLicBlocked = Value
        End Set
    End Property

    Public Property ADSI_IsUserRemoved As Boolean
        Get
            Return IsUserRemoved
        End Get
        Set(ByVal Value As Boolean)
            IsUserRemoved = Value
        End Set
    End Property

    Public Property ADSI_UserStatus As Integer
        Get
            Return UserStatus
        End Get
        Set(ByVal Value As Integer)
            UserStatus = Value
        End Set
    End Property

    Public Property LV_LicUserGroup As ListViewGroup
        Get
            Return LicUserGroup
        End Get
        Set(ByVal Value As ListViewGroup)
            LicUserGroup = Value
        End Set
    End Property

    Public Property LV_LicUserImage As Integer
        Get
            Return LicUserImage
        End Get
        Set(ByVal Value As Integer)
            LicUserImage = Value
        End Set
    End Property

    Dim ObjectID As Integer
    Dim ObjectPath As String
    Dim User As String
    Dim DisplayName As String
    Dim SID As String
    Dim EnabledDate As Date
    Dim EnabledDateTime As Date
    Dim LicReleaseDate As Date
    Dim IsTPEnabled As Boolean
    Dim IsTPMPEnabled As Boolean
    Dim ISLicBlocked As Boolean
    Dim IsUserRemoved As Boolean
    Dim UserStatus As Integer
    Dim LicUserGroup As ListViewGroup
    ''' <summary>
    ''' LicUserImage has no constructor argument, so it stays at the Integer default of 0 until
    ''' LV_LicUserImage is assigned.
    ''' </summary>
    Dim LicUserImage As Integer
End Class

''' <summary>
''' The search text is treated as a case-insensitive regular expression, not as a literal substring.
''' </summary>
Module TPUserFilter
    Public Function TPUserIsMatchFilter(TPUser As TPUser) As Boolean
        ' While the box still shows its default placeholder text, no filtering applies and the
        ' Else branch keeps every user.
        If (My.Forms.TPUsers.TB_Search.Text <> My.Forms.TPUsers.LicUsersDefaultSearchText) Then
            Try
                ' The pattern is rebuilt for each user tested. An invalid pattern such as "("
                ' makes this constructor throw, and the Catch returns False, so every user is
                ' hidden until the text is a valid pattern again. Because of IgnoreCase, "adm"
                ' matches "Administrator", and "." matches any character.
                Dim Regex As New System.Text.RegularExpressions.Regex(My.Forms.TPUsers.TB_Search.Text, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                ' In name mode a user is kept if any one of display name, account name or SID
                ' matches. Otherwise only the SID is tested.
                If (My.Forms.TPUsers.rbtn_ShowUserNames.Checked) Then
                    ' And does not short-circuit, so all three IsMatch calls always run. If any of
                    ' the three values is Nothing, IsMatch throws and the Catch drops the user
                    ' even when another field would have matched.
                    If ((Not Regex.IsMatch(TPUser.ADSI_DisplayName)) And (Not Regex.IsMatch(TPUser.ADSI_User)) And (Not Regex.IsMatch(TPUser.ADSI_SID))) Then
                        Return False
                    End If
                    Return True
                End If
                ' In SID-only mode a pattern like "^S-1-5-21" keeps just the users whose SID
                ' starts with that prefix.
                If (Not Regex.IsMatch(TPUser.ADSI_SID)) Then
                    Return False
                End If
                Return True
            Catch ex As Exception
                Return False
            End Try

        Else
            Return True
        End If
    End Function
End Module
