Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace LoginController.Interface.BusinessEntities
    Public Class cUserApplicationSetting
        Public Property ClinicID As Guid
        Public Property ConnecetdNDT As Boolean
    End Class
End Namespace

Namespace LoginController.Interface.Services
    Public Interface ILoginService
        Function GetStfpID() As Guid
        Function GetSessionID() As Guid
        ''' <summary>
        ''' A Dictionary indexer throws KeyNotFoundException for a Guid it does not hold, so a
        ''' lookup whose key may be absent needs TryGetValue or ContainsKey.
        ''' </summary>
        Function GetUserNames() As Dictionary(Of Guid, String)
        Function GetUserID() As String
        Function GetUserApplicationSetting() As BusinessEntities.cUserApplicationSetting
    End Interface
End Namespace

Namespace UserController.Interface.BusinessEntities
    Public Class cStaffPerson
        Public Property ID As Guid
        Public Property UserID As String
        Public Property StaffTypeCd As String
        ''' <summary>
        ''' Initialized for each person to an empty ClientList, so the list can be added to before
        ''' any service fills it.
        ''' </summary>
        Public Property cUserClinicsList As New ClientList(Of cUserClinics)
    End Class

    Public Class cUserClinics
        Public Property ID As Guid
    End Class
End Namespace

Namespace UserController.Interface.Services
    Public Interface IUserService
        Function GetUserNameByStaffPersonID(ByVal stfpID As Guid) As BusinessEntities.cStaffPerson
        Function GetAllUsers() As ClientList(Of BusinessEntities.cStaffPerson)
    End Interface
End Namespace

Namespace UIOutPutController.Interface.Services
    Public Interface IUIOutputService
    End Interface
End Namespace

Namespace ErrorMessageController.Interface.BusinessEntities
    Public Class cErrorMessage
        Public Property ErrorNr As Integer
        Public Property PublicErrorDc As String
    End Class
End Namespace

Namespace ErrorMessageController.Interface.Services
    Public Interface IErrorMessageService
        ''' <summary>
        ''' A new message object each call, since callers fill its text in place.
        ''' </summary>
        Function GetErrorMessage(ByVal errorNr As Integer) As BusinessEntities.cErrorMessage
    End Interface
End Namespace

Namespace CodeController.Interface.BusinessEntities
    ''' <summary>
    ''' GetCodeList returns one of these for each codeTypeID. FindFirstInTheList on cCodeList, given
    ''' a Hashtable keyed "Code", returns the first matching code, or Nothing when no code matches.
    ''' </summary>
    Public Class cCodeType
        Public Property ID As Integer
        Public Property Description As String
        Public Property cCodeList As New ClientList(Of cCode)
    End Class

    Public Class cCode
        ''' <summary>
        ''' Compared with Object.Equals, so a filter on Code is exact and case-sensitive: "a" does
        ''' not match "A".
        ''' </summary>
        Public Property Code As String
        Public Property Description As String
    End Class
End Namespace

Namespace CodeController.Interface.Services
    Public Interface ICodeService
        Function GetCodeList(ByVal codeTypeID As Integer, ByVal forceRefresh As Boolean) As BusinessEntities.cCodeType
    End Interface
End Namespace

Namespace SecurityController.Interface.Services
    Public Interface ISecurityService
        Function GetUnitPermission(ByVal viewName As String) As Infrastructure.Interface.IUnitAccess
        ''' <summary>
        ''' The Nullable parameters let a caller pass Nothing for LAID or clinicId.
        ''' </summary>
        Function GetUnitPermission(ByVal viewName As String, ByVal LAID As Nullable(Of Guid), ByVal clinicId As Nullable(Of Guid)) As Infrastructure.Interface.IUnitAccess
        Function GetUpdatePermissionLevel(ByVal viewName As String) As Infrastructure.Interface.Level
        Function GetViewPermissionLevel(ByVal viewName As String) As Infrastructure.Interface.Level
        Function GetExecutePermissionLevel(ByVal moduleName As String, ByVal viewName As String) As Infrastructure.Interface.Level
    End Interface
End Namespace
