''' <summary>
''' Plain data holders for users, their groups and geographic areas, with public mutable fields and
''' no behaviour beyond constructors. User inherits UserGroup, so each user carries its group code,
''' group name and level alongside its own code, name, parent user, parent group and location.
''' GeoArea stands apart, keeping an area's type, name, description and parent area references as
''' strings.
''' </summary>
Public Class UserGroup
    Public UserGroup As String
    Public UserGroupName As String
    Public UserLevel As Integer
    Public Sub New(ByVal UserGroup As String, ByVal UserGroupName As String, ByVal Userlevel As Integer)
        Me.UserGroup = UserGroup
        Me.UserGroupName = UserGroupName
        Me.UserLevel = Userlevel
    End Sub
    ''' <summary>
    ''' UserGroupName stays Nothing with this overload.
    ''' </summary>
    Public Sub New(ByVal UserGroup As String, ByVal UserLevel As Integer)
        Me.UserGroup = UserGroup
        Me.UserLevel = UserLevel
    End Sub
    Public Sub New()

    End Sub
End Class
Public Class User
    Inherits UserGroup
    Public UserCode As String
    Public UserName As String
    Public ParentUserCode As String
    Public ParentUserGroup As String
    Public Location As String
    Public Sub New(ByVal Usercode As String, ByVal Username As String, ByVal UserGroup As String, ByVal UserGroupName As String, ByVal UserLevel As String, ByVal ParentUserCode As String, ByVal ParentUserGroup As String, ByVal Location As String)
        ' UserLevel arrives as a string and is converted with CInt, so "3" becomes 3 while a
        ' non-numeric value throws before any User field is set.
        MyBase.New(UserGroup, UserGroupName, CInt(UserLevel))
        Me.UserCode = Usercode
        Me.UserName = Username
        Me.ParentUserCode = ParentUserCode
        Me.ParentUserGroup = ParentUserGroup
        Me.Location = Location
    End Sub
End Class



Public Class GeoArea
    Public GAType As String
    Public GAName As String
    Public Description As String
    Public ParentGeographicalArea As String
    Public ParentGeographicalAreas As String

    Public Sub New(ByVal GAType As String, ByVal GAName As String, ByVal Description As String, ByVal ParentGeographicalArea As String, ByVal ParentGeographicalAreas As String)
        Me.GAType = GAType
        Me.GAName = GAName
        Me.Description = Description
        Me.ParentGeographicalArea = ParentGeographicalArea
        Me.ParentGeographicalAreas = ParentGeographicalAreas
    End Sub

    ''' <summary>
    ''' Every field stays Nothing until assigned.
    ''' </summary>
    Public Sub New()

    End Sub
End Class
