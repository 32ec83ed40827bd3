Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace [Interface].BusinessEntities

    Public Class cTimeStudyStaffDatasetEntity
        Public Property cTimeStudyStaffList As New ClientList(Of cTimeStudyStaff)
        ''' <summary>
        ''' The days of the chosen staff person, clinic and period, which the screen navigates.
        ''' </summary>
        Public Property cFilteredTimeStudyStaffList As New ClientList(Of cTimeStudyStaff)

        ''' <summary>
        ''' True when a day was changed, or an activity is new, changed or deleted.
        ''' </summary>
        Public ReadOnly Property CheckForModified As Boolean
            Get
                Return cTimeStudyStaffList.Any(Function(day) day.IsChanged OrElse day.cTimeStudyActivityDeletedList.Count > 0 OrElse
                    day.cTimeStudyActivityList.Any(Function(activity) activity.IsNew OrElse activity.IsChanged))
            End Get
        End Property
    End Class

    ''' <summary>
    ''' One day of a time study for one staff person at one clinic.
    ''' </summary>
    Public Class cTimeStudyStaff
        Inherits cEntityBase
        Private _contactNr As Nullable(Of Integer)

        Public Sub New()
        End Sub

        Public Sub New(ByVal TS_ID As Guid, ByVal Stfp_ID As Guid, ByVal Cln_ID As Guid, ByVal timeStudyDt As Date, ByVal status As String)
            ID = Guid.NewGuid()
            IsNew = True
            Me.TS_ID = TS_ID
            Me.Stfp_ID = Stfp_ID
            Me.Cln_ID = Cln_ID
            Me.TimeStudyDt = New DateTimeOffset(timeStudyDt.Date)
            Me.Status = status
        End Sub

        Public Property TS_ID As Guid
        Public Property Stfp_ID As Guid
        Public Property Cln_ID As Guid
        Public Property TimeStudyDt As DateTimeOffset
        ''' <summary>
        ''' The status of the day's time study.
        ''' </summary>
        Public Property Status As String
        Public Property cTimeStudyActivityList As New ClientList(Of cTimeStudyActivity)
        Public Property cTimeStudyActivityDeletedList As New ClientList(Of cTimeStudyActivity)

        Public ReadOnly Property FormatedTimeStudyDt As String
            Get
                Return TimeStudyDt.ToString("MM/dd/yyyy dddd")
            End Get
        End Property

        ''' <summary>
        ''' The number of non-scheduled contacts of the day.
        ''' </summary>
        Public Property ContactNr As Nullable(Of Integer)
            Get
                Return _contactNr
            End Get
            Set(ByVal value As Nullable(Of Integer))
                SetField(_contactNr, value, "ContactNr")
            End Set
        End Property

        <SelfValidation()>
        Public Sub ValidateDay(ByVal results As ValidationResults)
            If ContactNr.HasValue AndAlso ContactNr.Value < 0 Then results.AddResult(New WICValidationResult(9045, "Non-Scheduled Contacts"))
        End Sub
    End Class

    ''' <summary>
    ''' One activity of a day. The category and total fields are worked out by the screen and are
    ''' not stored.
    ''' </summary>
    Public Class cTimeStudyActivity
        Inherits cEntityBase
        Private _tsatId As Guid
        Private _hourNr, _minuteNr As Byte

        Public Sub New()
        End Sub

        Public Sub New(ByVal TSS_ID As Guid)
            ID = Guid.NewGuid()
            IsNew = True
            Me.TSS_ID = TSS_ID
        End Sub

        Public Property TSS_ID As Guid
        Public Property ShortDescription As String
        Public Property AdminHours As Integer
        Public Property AdminMinutes As Integer
        Public Property BrestFeedingHours As Integer
        Public Property BrestFeedingMinutes As Integer
        Public Property CSHours As Integer
        Public Property CSMinutes As Integer
        Public Property NutritionHours As Integer
        Public Property NutritionMinues As Integer
        Public Property TotalHours As Double
        Public Property TotalMinutes As Integer

        ''' <summary>
        ''' The activity type.
        ''' </summary>
        Public Property TSAT_ID As Guid
            Get
                Return _tsatId
            End Get
            Set(ByVal value As Guid)
                SetField(_tsatId, value, "TSAT_ID")
            End Set
        End Property

        Public Property HourNr As Byte
            Get
                Return _hourNr
            End Get
            Set(ByVal value As Byte)
                SetField(_hourNr, value, "HourNr")
            End Set
        End Property

        Public Property MinuteNr As Byte
            Get
                Return _minuteNr
            End Get
            Set(ByVal value As Byte)
                SetField(_minuteNr, value, "MinuteNr")
            End Set
        End Property

        ''' <summary>
        ''' The type is required, the time is more than zero, and the day's total, which the screen
        ''' writes into TotalHours of the current activity, is at most 24 hours.
        ''' </summary>
        <SelfValidation()>
        Public Sub ValidateActivity(ByVal results As ValidationResults)
            If TSAT_ID = Guid.Empty Then results.AddResult(New WICValidationResult(9042, "Activity"))
            If HourNr = 0 AndAlso MinuteNr = 0 Then results.AddResult(New WICValidationResult(9043, "Hours and Minutes"))
            If TotalHours > 24 Then results.AddResult(New WICValidationResult(9044, 24))
        End Sub
    End Class

End Namespace
