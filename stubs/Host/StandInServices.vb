' Stand-in for the services of the TALMEBEX shell and server (login, users, agencies, operations,
' codes, error messages, security and the operation proxy), which are not rebuilt. Each answer is
' worked out from the data file; a save writes the file back.
Imports TALMEBEX.CodeController.Interface.BusinessEntities
Imports TALMEBEX.CodeController.Interface.Services
Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities
Imports TALMEBEX.ErrorMessageController.Interface.Services
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.LAClinicCountiesController.Interface.BusinessEntities
Imports TALMEBEX.LAClinicCountiesController.Interface.Services
Imports TALMEBEX.LoginController.Interface.BusinessEntities
Imports TALMEBEX.LoginController.Interface.Services
Imports TALMEBEX.OperationController.Interface.BusinessEntities
Imports TALMEBEX.OperationController.Interface.Services
Imports TALMEBEX.OperationProxyService.Services
Imports TALMEBEX.SecurityController.Interface.Services
Imports TALMEBEX.Services.Operations.BusinessObjects
Imports TALMEBEX.UIOutPutController.Interface.Services
Imports TALMEBEX.UserController.Interface.BusinessEntities
Imports TALMEBEX.UserController.Interface.Services

Public Class StandInServices
    Implements ILoginService, IUserService, ILocalAgencyService, IOperationService, ICodeService,
        IErrorMessageService, ISecurityService, IUIOutputService, IOperationProxyService

    Private ReadOnly _path As String
    Public ReadOnly Property Data As HostData

    Public Sub New(ByVal path As String)
        _path = path
        Data = HostData.Load(path)
    End Sub

    Private Shared Function ToClientList(Of T)(ByVal items As IEnumerable(Of T)) As ClientList(Of T)
        Dim list As New ClientList(Of T)
        For Each item As T In items
            list.Add(item)
        Next
        Return list
    End Function

    Public Function GetStfpID() As Guid Implements ILoginService.GetStfpID
        Return Data.StfpID
    End Function

    Public Function GetSessionID() As Guid Implements ILoginService.GetSessionID
        Return Data.SessionID
    End Function

    Public Function GetUserNames() As Dictionary(Of Guid, String) Implements ILoginService.GetUserNames
        Return Data.StaffPersons.ToDictionary(Function(person) person.ID, Function(person) person.UserID)
    End Function

    Public Function GetUserID() As String Implements ILoginService.GetUserID
        Return GetUserNameByStaffPersonID(Data.StfpID).UserID
    End Function

    Public Function GetUserApplicationSetting() As cUserApplicationSetting Implements ILoginService.GetUserApplicationSetting
        Return New cUserApplicationSetting With {.ClinicID = Data.ClinicID, .ConnecetdNDT = Data.ConnectedNDT}
    End Function

    Public Function GetUserNameByStaffPersonID(ByVal stfpID As Guid) As cStaffPerson Implements IUserService.GetUserNameByStaffPersonID
        Return Data.StaffPersons.FirstOrDefault(Function(person) person.ID = stfpID)
    End Function

    Public Function GetAllUsers() As ClientList(Of cStaffPerson) Implements IUserService.GetAllUsers
        Return ToClientList(Data.StaffPersons)
    End Function

    Public Function GetLocalAgencies(ByVal includeInactive As Boolean, ByVal forceRefresh As Boolean) As ClientList(Of cLocalAgency) Implements ILocalAgencyService.GetLocalAgencies
        Return ToClientList(Data.LocalAgencies.Where(Function(agency) includeInactive OrElse agency.Status = "A"))
    End Function

    ''' <summary>
    ''' The agencies of the logged-in user's clinics, with only those clinics unless allClinics.
    ''' </summary>
    Public Function GetMyLocalAgencies(ByVal includeInactive As Boolean, ByVal allClinics As Boolean, ByVal forceRefresh As Boolean) As ClientList(Of cLocalAgency) Implements ILocalAgencyService.GetMyLocalAgencies
        Dim myClinics As List(Of Guid) = GetUserNameByStaffPersonID(Data.StfpID).cUserClinicsList.Select(Function(clinic) clinic.ID).ToList()
        Return ToClientList(From agency In GetLocalAgencies(includeInactive, forceRefresh)
                            Where agency.cClinicListList.Any(Function(clinic) myClinics.Contains(clinic.ID))
                            Select New cLocalAgency With {.ID = agency.ID, .Status = agency.Status,
                                .cClinicListList = ToClientList(agency.cClinicListList.Where(Function(clinic) allClinics OrElse myClinics.Contains(clinic.ID)))})
    End Function

    Public Function GetTimeStudies(ByVal LA_ID As Guid, ByVal includeInactive As Boolean, ByVal currentOnly As Boolean, ByVal forceRefresh As Boolean) As ClientList(Of cTimeStudyReadOnly) Implements IOperationService.GetTimeStudies
        Return ToClientList(Of cTimeStudyReadOnly)(Data.TimeStudies.Where(Function(study) study.LA_ID = LA_ID AndAlso
            (includeInactive OrElse study.Status = "A") AndAlso (Not currentOnly OrElse (study.StartDt <= Date.Today AndAlso study.EndDt >= Date.Today))))
    End Function

    Public Function GetTimeStudyActivityTypes(ByVal activeOnly As Boolean, ByVal forceRefresh As Boolean) As ClientList(Of cTimeStudyActivityTypeReadOnly) Implements IOperationService.GetTimeStudyActivityTypes
        Return ToClientList(Data.ActivityTypes.Where(Function(type) Not activeOnly OrElse type.Status = "A"))
    End Function

    Public Function GetCodeList(ByVal codeTypeID As Integer, ByVal forceRefresh As Boolean) As cCodeType Implements ICodeService.GetCodeList
        Return Data.CodeTypes.FirstOrDefault(Function(codeType) codeType.ID = codeTypeID)
    End Function

    Public Function GetErrorMessage(ByVal errorNr As Integer) As cErrorMessage Implements IErrorMessageService.GetErrorMessage
        Dim message As cErrorMessage = Data.ErrorMessages.First(Function(m) m.ErrorNr = errorNr)
        Return New cErrorMessage With {.ErrorNr = message.ErrorNr, .PublicErrorDc = message.PublicErrorDc}
    End Function

    Public Function GetUnitPermission(ByVal viewName As String) As IUnitAccess Implements ISecurityService.GetUnitPermission
        Return Data.UnitPermissions.FirstOrDefault(Function(unit) unit.ViewName = viewName)
    End Function

    Public Function GetUnitPermission(ByVal viewName As String, ByVal LAID As Guid?, ByVal clinicId As Guid?) As IUnitAccess Implements ISecurityService.GetUnitPermission
        Return Data.UnitPermissions.FirstOrDefault(Function(unit) unit.ViewName = viewName AndAlso unit.LA_ID = LAID AndAlso unit.Cln_ID = clinicId)
    End Function

    Private Function PermissionOf(ByVal viewName As String) As Permission
        Return Data.Permissions.FirstOrDefault(Function(p) p.ViewName = viewName)
    End Function

    Public Function GetUpdatePermissionLevel(ByVal viewName As String) As Level Implements ISecurityService.GetUpdatePermissionLevel
        Return If(PermissionOf(viewName)?.UpdateLevel, Level.NoAccess)
    End Function

    Public Function GetViewPermissionLevel(ByVal viewName As String) As Level Implements ISecurityService.GetViewPermissionLevel
        Return If(PermissionOf(viewName)?.ViewLevel, Level.NoAccess)
    End Function

    Public Function GetExecutePermissionLevel(ByVal moduleName As String, ByVal viewName As String) As Level Implements ISecurityService.GetExecutePermissionLevel
        Dim permission As Permission = PermissionOf(viewName)
        Return If(permission IsNot Nothing AndAlso permission.ModuleName = moduleName, permission.ExecuteLevel, Level.NoAccess)
    End Function

    Public Function GetTimeStudyStaff() As TimeStudyStaffDatasetEntity Implements IOperationProxyService.GetTimeStudyStaff
        Return Data.TimeStudyStaff
    End Function

    ''' <summary>
    ''' Each day it gets replaces the stored day of the same ID, which drops the activities that
    ''' were deleted; the data file is written back.
    ''' </summary>
    Public Function SaveTimeStudyStaff(ByVal dataset As TimeStudyStaffDatasetEntity) As TimeStudyStaffDatasetEntity Implements IOperationProxyService.SaveTimeStudyStaff
        Dim days As List(Of TimeStudyStaffEntity) = Data.TimeStudyStaff.TimeStudyStaffList
        For Each day As TimeStudyStaffEntity In dataset.TimeStudyStaffList
            days.RemoveAll(Function(stored) stored.ID = day.ID)
            day.TimeStudyActivityDeletedList.Clear()
            days.Add(day)
        Next
        Data.Save(_path)
        Return Data.TimeStudyStaff
    End Function
End Class
