' Stand-in for the data of the TALMEBEX server, which is not rebuilt: everything the stand-in
' services answer from, kept in one XML data file.
Imports System.IO
Imports System.Xml.Serialization
Imports TALMEBEX.CodeController.Interface.BusinessEntities
Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.LAClinicCountiesController.Interface.BusinessEntities
Imports TALMEBEX.OperationController.Interface.BusinessEntities
Imports TALMEBEX.Services.Operations.BusinessObjects
Imports TALMEBEX.UserController.Interface.BusinessEntities

Public Class HostData
    ''' <summary>
    ''' The logged-in user and the login's settings.
    ''' </summary>
    Public Property StfpID As Guid
    Public Property SessionID As Guid
    Public Property ClinicID As Guid
    Public Property ConnectedNDT As Boolean
    Public Property StaffPersons As New List(Of cStaffPerson)
    Public Property LocalAgencies As New List(Of cLocalAgency)
    Public Property TimeStudies As New List(Of AgencyTimeStudy)
    Public Property ActivityTypes As New List(Of cTimeStudyActivityTypeReadOnly)
    Public Property CodeTypes As New List(Of cCodeType)
    Public Property ErrorMessages As New List(Of cErrorMessage)
    ''' <summary>
    ''' The logged-in user's security levels by view.
    ''' </summary>
    Public Property Permissions As New List(Of Permission)
    Public Property UnitPermissions As New List(Of UnitPermission)
    Public Property TimeStudyStaff As New TimeStudyStaffDatasetEntity

    Public Shared Function Load(ByVal path As String) As HostData
        Using reader As New StreamReader(path)
            Return DirectCast(New XmlSerializer(GetType(HostData)).Deserialize(reader), HostData)
        End Using
    End Function

    Public Sub Save(ByVal path As String)
        Using writer As New StreamWriter(path)
            Call New XmlSerializer(GetType(HostData)).Serialize(writer, Me)
        End Using
    End Sub
End Class

Public Class AgencyTimeStudy
    Inherits cTimeStudyReadOnly
    Public Property LA_ID As Guid
End Class

Public Class Permission
    Public Property ModuleName As String
    Public Property ViewName As String
    Public Property ViewLevel As Level
    Public Property UpdateLevel As Level
    Public Property ExecuteLevel As Level
End Class

Public Class UnitPermission
    Implements IUnitAccess
    Public Property ViewName As String
    Public Property LA_ID As Guid
    Public Property Cln_ID As Guid
    Public Property CanEdit As Boolean Implements IUnitAccess.CanEdit
End Class
