Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace LAClinicCountiesController.Interface.BusinessEntities
    ''' <summary>
    ''' Keeps its clinics in its own ClientList, so a combo can bind to cClinicListList and code can
    ''' pick clinics with FindIntheList. Adding a clinic the list already holds leaves the list as
    ''' it is.
    ''' </summary>
    Public Class cLocalAgency
        Public Property ID As Guid
        Public Property Status As String
        ''' <summary>
        ''' The initializer gives each new agency an empty list, so the property is not Nothing
        ''' until something assigns another list to it.
        ''' </summary>
        Public Property cClinicListList As New ClientList(Of cClinicList)
    End Class

    Public Class cClinicList
        Public Property ID As Guid
        ''' <summary>
        ''' ClientList finds items by looking up the exact property name through reflection, so a
        ''' Hashtable filter must use the key "LA_ID" with a boxed Guid value. Object.Equals
        ''' compares type as well as value, so the String form of the same Guid matches no clinic.
        ''' </summary>
        Public Property LA_ID As Guid
        ''' <summary>
        ''' The text the clinic combo shows.
        ''' </summary>
        Public Property AgencyFFID_ClinicFFID_ClinicName As String
    End Class
End Namespace

Namespace LAClinicCountiesController.Interface.Services
    Public Interface ILocalAgencyService
        Function GetLocalAgencies(ByVal includeInactive As Boolean, ByVal forceRefresh As Boolean) As ClientList(Of BusinessEntities.cLocalAgency)
        ''' <summary>
        ''' The agencies of the clinics that the logged-in user is assigned to.
        ''' </summary>
        Function GetMyLocalAgencies(ByVal includeInactive As Boolean, ByVal allClinics As Boolean, ByVal forceRefresh As Boolean) As ClientList(Of BusinessEntities.cLocalAgency)
    End Interface
End Namespace

Namespace OperationController.Interface.BusinessEntities
    ''' <summary>
    ''' Has plain auto-properties that raise no change notice. A grid or combo bound to a list of
    ''' these does not see a later change to StartDt or EndDt until its list is reset.
    ''' </summary>
    Public Class cTimeStudyReadOnly
        Public Property ID As Guid
        Public Property StartDt As Date
        Public Property EndDt As Date
        Public Property SubmissionDeadlineDt As Date
        Public Property Status As String

        ''' <summary>
        ''' The text the period combo shows.
        ''' </summary>
        Public ReadOnly Property TimeStudyPeriod As String
            Get
                ' In a custom format, "/" stands for the current culture's date separator, so the
                ' shown period uses that culture's separator. Each side is a zero-padded month and
                ' day and a four-digit year, and the two sides are joined by " - ".
                Return StartDt.ToString("MM/dd/yyyy") & " - " & EndDt.ToString("MM/dd/yyyy")
            End Get
        End Property
    End Class

    Public Class cTimeStudyActivityTypeReadOnly
        Public Property ID As Guid
        Public Property ShortDescription As String
        Public Property LongDescription As String
        Public Property StaffTypeCd As String
        Public Property Status As String
        Public Property CostCategoryCd As String
    End Class
End Namespace

Namespace OperationController.Interface.Services
    Public Interface IOperationService
        Function GetTimeStudies(ByVal LA_ID As Guid, ByVal includeInactive As Boolean, ByVal currentOnly As Boolean, ByVal forceRefresh As Boolean) As ClientList(Of BusinessEntities.cTimeStudyReadOnly)
        Function GetTimeStudyActivityTypes(ByVal activeOnly As Boolean, ByVal forceRefresh As Boolean) As ClientList(Of BusinessEntities.cTimeStudyActivityTypeReadOnly)
    End Interface
End Namespace

Namespace Services.Operations.BusinessObjects
    ''' <summary>
    ''' The operation service's data contract for the time study staff rows.
    ''' </summary>
    Public Class TimeStudyStaffDatasetEntity
        Public Property SessionID As Guid
        ''' <summary>
        ''' Each dataset starts with its own empty list, so a dataset built in code can be filled
        ''' and passed to SaveTimeStudyStaff without assigning the list first.
        ''' </summary>
        Public Property TimeStudyStaffList As New List(Of TimeStudyStaffEntity)
    End Class

    ''' <summary>
    ''' A stored row: its key and who inserted and last modified it, when.
    ''' </summary>
    Public MustInherit Class BusinessObjectBase
        Public Property ID As Guid
        Public Property InsertStfpID As Guid
        Public Property InsertDt As Date
        ''' <summary>
        ''' Nullable, as in cEntityBase, whose LocalModifiedDate gives an empty text while ModifyDt
        ''' holds no value.
        ''' </summary>
        Public Property ModifyStfpID As Nullable(Of Guid)
        Public Property ModifyDt As Nullable(Of Date)
    End Class

    Public Class TimeStudyStaffEntity
        Inherits BusinessObjectBase
        Public Property TS_ID As Guid
        Public Property Stfp_ID As Guid
        Public Property Cln_ID As Guid
        Public Property TimeStudyDt As Date
        Public Property ContactNr As Nullable(Of Integer)
        ''' <summary>
        ''' Each staff row starts with its own empty activity list, so rows never share one list.
        ''' </summary>
        Public Property TimeStudyActivityList As New List(Of TimeStudyActivityEntity)
        ''' <summary>
        ''' Activities the service removes.
        ''' </summary>
        Public Property TimeStudyActivityDeletedList As New List(Of TimeStudyActivityEntity)
    End Class

    Public Class TimeStudyActivityEntity
        Inherits BusinessObjectBase
        Public Property TSS_ID As Guid
        Public Property TSAT_ID As Guid
        ''' <summary>
        ''' A Byte holds 0 to 255. Converting a larger number, such as 300, with CByte throws
        ''' OverflowException.
        ''' </summary>
        Public Property HourNr As Byte
        Public Property MinuteNr As Byte
    End Class
End Namespace

Namespace OperationProxyService.Services
    Public Interface IOperationProxyService
        Function GetTimeStudyStaff() As TALMEBEX.Services.Operations.BusinessObjects.TimeStudyStaffDatasetEntity
        Function SaveTimeStudyStaff(ByVal dataset As TALMEBEX.Services.Operations.BusinessObjects.TimeStudyStaffDatasetEntity) As TALMEBEX.Services.Operations.BusinessObjects.TimeStudyStaffDatasetEntity
    End Interface
End Namespace
