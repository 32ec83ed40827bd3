' Presents the time study entry view. It loads staff time study records from the operation
' service, adds per-category hour and minute totals, and saves the records back, translating
' between service entities and client entities with translators that are registered only for the
' length of each call. Security levels are read once from the security service and decide which
' local agencies are loaded; that one agency list then decides both the clinics and the staff
' offered to the view. Validation fills a shared error text that blocks Save until it is cleared.
' Closing asks whether to save changed data before the view and the presenter are disposed.
Imports TALMEBEX.CodeController.Interface
Imports TALMEBEX.CodeController.Interface.Services
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.LAClinicCountiesController.Interface
Imports TALMEBEX.LAClinicCountiesController.Interface.BusinessEntities
Imports TALMEBEX.LAClinicCountiesController.Interface.Services
Imports TALMEBEX.TimeStudyEntry.Interface
Imports TALMEBEX.TimeStudyEntry.Interface.Services
Imports TALMEBEX.TimeStudyEntry.Interface.BusinessEntities
Imports TALMEBEX.TimeStudyEntry.EntityTranslators
Imports TALMEBEX.ErrorMessageController.Interface
Imports TALMEBEX.ErrorMessageController.Interface.Services
Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities
Imports TALMEBEX.SecurityController.Interface.Services
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports System.Windows.Forms

Public Class TimeStudyEntryPresenter
    Inherits Presenter(Of ITimeStudyEntry)

    Private _operationService As OperationProxyService.Services.IOperationProxyService
    Private _translator As IEntityTranslatorService
    Private _codeService As ICodeService
    Private _userService As UserController.Interface.Services.IUserService
    Private _Users As ClientList(Of UserController.Interface.BusinessEntities.cStaffPerson)
    <EventPublication("StatusUpdate", PublicationScope.Global)> _
    Public Event ShowStatusMessage As EventHandler(Of EventArgs(Of String))
    ''' <summary>
    ''' Lazily filled from the login service on first use of UserNames and then reused; the activity
    ''' and staff translators receive it.
    ''' </summary>
    Private _userNames As Dictionary(Of Guid, String)
    ''' <summary>
    ''' Each is cached by its property once the login service returns a non-empty Guid; an empty
    ''' result is fetched again on the next read.
    ''' </summary>
    Private _stfpid, _sessionId As Guid
    Private _loginService As LoginController.Interface.Services.ILoginService
    Private _uiOutputController As UIOutPutController.Interface.Services.IUIOutputService
    Private _opControllerService As OperationController.Interface.Services.IOperationService
    ''' <summary>
    ''' Holds the text of every message from the latest validation. Save refuses to run while it
    ''' holds any text; ClearMessages empties it and each validation replaces it.
    ''' </summary>
    Private _strErrorMsg As Text.StringBuilder
    Private _localAgencyservice As LAClinicCountiesController.Interface.Services.ILocalAgencyService
    Private _loginClinicID As Guid
    Private _TimeStudyStaffDataSetEntity As cTimeStudyStaffDatasetEntity
    Private _LA_ID As Guid
    ''' <summary>
    ''' Replaced on every read of the TimeStudyList indexer, so it only ever reflects the agency
    ''' that was queried last.
    ''' </summary>
    Private _TimeStudyReadOnlyList As New ClientList(Of OperationController.Interface.BusinessEntities.cTimeStudyReadOnly)
    Private _executeLevel As Integer
    Private _timeStudyActivityTypes As ClientList(Of OperationController.Interface.BusinessEntities.cTimeStudyActivityTypeReadOnly)
    ''' <summary>
    ''' Nullable so that "not read yet" differs from any real level; the first GetUpdatelevel or
    ''' GetViewLevel call fills it and every later call reuses it.
    ''' </summary>
    Private _updateLevel As Nullable(Of Level)
    Private _viewLevel As Nullable(Of Level)
    ''' <summary>
    ''' Loaded once by GetClinics or Users, whichever runs first, and then shared by both, so the
    ''' security check behind it runs only once per presenter.
    ''' </summary>
    Private _agencyList As ClientList(Of cLocalAgency)

    Public ReadOnly Property StfpID() As System.Guid
        Get
            ' For a Guid, Nothing is Guid.Empty, so both tests reject only the empty value; a
            ' non-empty ID is returned without asking the login service again.
            If _stfpid.Equals(Nothing) = False AndAlso _stfpid.Equals(Guid.Empty) = False Then
                Return _stfpid
            End If
            _stfpid = _loginService.GetStfpID
            Return _stfpid
        End Get
    End Property
    Public ReadOnly Property SessionID() As Guid
        Get
            If _sessionId.Equals(Nothing) = False AndAlso _sessionId.Equals(Guid.Empty) = False Then
                Return _sessionId
            End If
            _sessionId = _loginService.GetSessionID
            Return _sessionId
        End Get
    End Property
    Public ReadOnly Property UserNames() As Dictionary(Of Guid, String)
        Get
            ' Only the first read asks the login service; later reads return the same dictionary
            ' instance.
            If _userNames Is Nothing Then _userNames = _loginService.GetUserNames
            Return _userNames
        End Get
    End Property

    Public Property ExecuteLevel() As Integer
        Get
            Return _executeLevel
        End Get
        Set(ByVal value As Integer)
            _executeLevel = value
        End Set
    End Property
    Default Public ReadOnly Property TimeStudyList(ByVal LA_ID As Guid) As ClientList(Of OperationController.Interface.BusinessEntities.cTimeStudyReadOnly)
        Get
            ' No caching: every read goes to the operation service. GetClinics, Users and
            ' PopulateTimeStudyDates therefore make one service call for each agency, or for each
            ' call they make.
            _TimeStudyReadOnlyList = _opControllerService.GetTimeStudies(LA_ID, True, False, False)
            Return _TimeStudyReadOnlyList
        End Get
    End Property
    Public ReadOnly Property TimeStudyActivityTypes() As ClientList(Of OperationController.Interface.BusinessEntities.cTimeStudyActivityTypeReadOnly)
        Get
            ' The full activity type list is fetched once and kept. The filtered list and the
            ' long-description lookup both search this cached copy.
            If _timeStudyActivityTypes Is Nothing Then _timeStudyActivityTypes = _opControllerService.GetTimeStudyActivityTypes(False, True)
            Return _timeStudyActivityTypes
        End Get
    End Property
    Public ReadOnly Property FilteredTimeStudyActivityType(ByVal StfpID As Guid) _
        As ClientList(Of OperationController.Interface.BusinessEntities.cTimeStudyActivityTypeReadOnly)
        Get
            ' Activity types are matched on the staff type of the given person and on status "A".
            ' An unknown person gives an empty staff type code, and that can match no type.
            Dim strStafftype As String = StaffTypeCode(StfpID)
            Dim findFields As New Hashtable
            findFields.Add("StaffTypeCd", strStafftype)
            findFields.Add("Status", "A")
            Dim filtertimeStudyActivities As _
                New ClientList(Of OperationController.Interface.BusinessEntities.cTimeStudyActivityTypeReadOnly)
            ' FindIntheList copies the matching entries into filtertimeStudyActivities, so the
            ' cached master list is left as it was.
            TimeStudyActivityTypes.FindIntheList(findFields, filtertimeStudyActivities)
            Dim timeStudyactivitytype As New OperationController.Interface.BusinessEntities.cTimeStudyActivityTypeReadOnly
            With timeStudyactivitytype
                .ID = Guid.Empty
                .ShortDescription = String.Empty
                .LongDescription = String.Empty
                .StaffTypeCd = strStafftype
                .Status = "A"
            End With
            ' A blank entry with an empty ID is put first, so index 0 of the returned list is
            ' always this placeholder and the real types follow. GetLongDescription returns an
            ' empty string for that empty ID.
            filtertimeStudyActivities.Insert(0, timeStudyactivitytype)
            Return filtertimeStudyActivities
        End Get
    End Property
    Public Function GetLongDescription(ByVal activityTypeId As Guid, ByVal stfpId As Guid) As Object
        Dim longdesc As String = String.Empty
        Dim strStaffTypeCode As String = StaffTypeCode(stfpId)
        ' An empty activity ID, such as the placeholder row, skips the lookup and returns an empty
        ' string. The type must also match the person's staff type, so a type that belongs to
        ' another staff type gives an empty string as well.
        If activityTypeId.Equals(Nothing) = False AndAlso activityTypeId.Equals(Guid.Empty) = False Then
            Dim findFields As New Hashtable
            findFields.Add("ID", activityTypeId)
            findFields.Add("StaffTypeCd", strStaffTypeCode)
            Dim TimeStudyActivityType As OperationController.Interface.BusinessEntities.cTimeStudyActivityTypeReadOnly = _
                TimeStudyActivityTypes.FindFirstInTheList(findFields)
            If TimeStudyActivityType Is Nothing = False Then
                longdesc = TimeStudyActivityType.LongDescription
            End If
        End If
        Return longdesc
    End Function
    Public Function GetClinics(ByVal staffPerson As UserController.Interface.BusinessEntities.cStaffPerson) As ClientList(Of cClinicList)
        Dim cliniclist As New ClientList(Of cClinicList)
        If staffPerson Is Nothing = False Then
            ' The agency list is loaded once and shared with Users. Full view access loads all
            ' agencies. An Execute view level with full update access loads only the user's own
            ' agencies. Other level combinations load no agency, so no clinic is offered.
            If _agencyList Is Nothing Then
                Select Case GetViewLevel("Time Study Entry")
                    Case EnumSecurityLevel.FullAccess
                        _agencyList = _localAgencyservice.GetLocalAgencies(False, True)
                    Case EnumSecurityLevel.ReadOnly
                    Case EnumSecurityLevel.NoAccess
                    Case EnumSecurityLevel.Execute
                        Select Case GetUpdatelevel("Time Study Entry")
                            Case EnumSecurityLevel.FullAccess
                                _agencyList = _localAgencyservice.GetMyLocalAgencies(False, False, True)
                            Case EnumSecurityLevel.ReadOnly
                            Case EnumSecurityLevel.NoAccess
                            Case EnumSecurityLevel.Execute
                        End Select
                End Select
                If _agencyList Is Nothing Then _agencyList = New ClientList(Of cLocalAgency)
            End If
            ' A clinic is offered only when its agency has at least one time study, as fetched by
            ' TimeStudyList, and when the staff person's own clinic list holds the same clinic ID.
            ' For example, if agency A has studies and clinics 1 and 2, and the person is linked
            ' to clinic 2 only, then only clinic 2 is returned.
            For Each Agency As cLocalAgency In _agencyList
                If Me.TimeStudyList(Agency.ID).Count > 0 Then
                    For Each clinic As cClinicList In Agency.cClinicListList
                        Dim findFields As New Hashtable
                        findFields.Add("ID", clinic.ID)
                        Dim userclinic As UserController.Interface.BusinessEntities.cUserClinics =
                        staffPerson.cUserClinicsList.FindFirstInTheList(findFields)
                        If userclinic Is Nothing = False Then
                            cliniclist.Add(clinic)
                        End If
                    Next
                End If
            Next
        End If
        Return cliniclist
    End Function

    Public Property CurrentLA_ID() As System.Guid
        Get
            Return _LA_ID
        End Get
        Set(ByVal value As System.Guid)
            _LA_ID = value
        End Set
    End Property
    Public ReadOnly Property StaffTypeCode(ByVal stfpID As System.Guid) As String
        Get
            Dim strstafftype As String = String.Empty
            Dim staffPerson As UserController.Interface.BusinessEntities.cStaffPerson
            ' The staff type is looked up through the user service on every call, with no caching;
            ' a person the service cannot find gives an empty string.
            staffPerson = _userService.GetUserNameByStaffPersonID(stfpID)
            If staffPerson Is Nothing = False Then strstafftype = staffPerson.StaffTypeCd
            Return strstafftype
        End Get
    End Property
    Public ReadOnly Property CostCategoryCode() As CodeController.Interface.BusinessEntities.cCodeType
        Get
            ' Fetches the code list identified by this number from the code service on every read.
            Return _codeService.GetCodeList(47, False)
        End Get
    End Property
    Public ReadOnly Property userName() As String
        Get
            Return _loginService.GetUserID
        End Get
    End Property
    Public ReadOnly Property Data() As cTimeStudyStaffDatasetEntity
        Get
            Return _TimeStudyStaffDataSetEntity
        End Get
    End Property
    Public ReadOnly Property ClinicID() As System.Guid
        Get
            ' The application setting is read twice, once to test it and once to get the clinic.
            ' When there is no setting, the property returns the default empty Guid.
            If _loginService.GetUserApplicationSetting Is Nothing = False Then
                Return _loginService.GetUserApplicationSetting.ClinicID
            End If
        End Get
    End Property
    Public ReadOnly Property Users() As ClientList(Of UserController.Interface.BusinessEntities.cStaffPerson)
        Get
            ' A new list is built on every read, so the caller gets a fresh, sorted snapshot each
            ' time.
            _Users = New ClientList(Of UserController.Interface.BusinessEntities.cStaffPerson)
            ' Chooses the same agencies as GetClinics, following the same security rules, and
            ' stores them in the shared field when it is still empty.
            If _agencyList Is Nothing Then
                Select Case GetViewLevel("Time Study Entry")
                    Case EnumSecurityLevel.FullAccess
                        _agencyList = _localAgencyservice.GetLocalAgencies(False, True)
                    Case EnumSecurityLevel.ReadOnly
                    Case EnumSecurityLevel.NoAccess
                    Case EnumSecurityLevel.Execute
                        Select Case GetUpdatelevel("Time Study Entry")
                            Case EnumSecurityLevel.FullAccess
                                _agencyList = _localAgencyservice.GetMyLocalAgencies(False, False, True)
                            Case EnumSecurityLevel.ReadOnly
                            Case EnumSecurityLevel.NoAccess
                            Case EnumSecurityLevel.Execute
                        End Select
                End Select
                If _agencyList Is Nothing Then _agencyList = New ClientList(Of cLocalAgency)
            End If
            Dim staffPersonList As ClientList(Of UserController.Interface.BusinessEntities.cStaffPerson) = _userService.GetAllUsers
            For Each Agency As cLocalAgency In _agencyList
                ' A person is added once if any of their clinics belongs to an agency that has
                ' time studies. The found flag ends the search over that person's clinics after
                ' the first match. Contains keeps a person who matches through several agencies
                ' from being added twice.
                If Me.TimeStudyList(Agency.ID).Count > 0 Then
                    For Each person As UserController.Interface.BusinessEntities.cStaffPerson In staffPersonList
                        Dim found As Boolean = False
                        For Each userclinic As UserController.Interface.BusinessEntities.cUserClinics In person.cUserClinicsList
                            For Each clinic As cClinicList In Agency.cClinicListList
                                If userclinic.ID.Equals(clinic.ID) Then
                                    found = True
                                    If _Users.Contains(person) = False Then
                                        _Users.Add(person)
                                        Exit For
                                    End If
                                End If
                            Next
                            If found = True Then Exit For
                        Next
                    Next
                End If
            Next
            ' Sorted by user ID so the view shows the staff in a stable order whatever order the
            ' service returned.
            _Users.SortList("UserID", System.ComponentModel.ListSortDirection.Ascending)
            Return _Users
        End Get
    End Property
    Public ReadOnly Property LoginstfpID() As System.Guid
        Get
            Return _loginService.GetStfpID
        End Get
    End Property
    Public ReadOnly Property IsNDT() As Boolean
        Get
            Dim connectedNDT As Boolean = False
            ' Returns False when the login service is not injected yet or has no application
            ' setting; otherwise it passes on the setting's flag.
            If _loginService Is Nothing = False AndAlso _loginService.GetUserApplicationSetting Is Nothing = False Then
                connectedNDT = _loginService.GetUserApplicationSetting.ConnecetdNDT
            End If
            Return connectedNDT
        End Get
    End Property
    Public Function Setsecurity(ByVal viewName As String) As Level
        Dim _secService As ISecurityService
        ' The security service is resolved from the work item on each call; the True argument
        ' makes the lookup required.
        _secService = Me.WorkItem.Services.Get(Of ISecurityService)(True)
        ' Returns the execute level of the named view in the "OP" area; setAccess stores a
        ' non-zero result as ExecuteLevel.
        Return _secService.GetExecutePermissionLevel("OP", viewName)
    End Function
    Public Function setUnitAccess(ByVal viewName As String) As IUnitAccess
        Dim _secService As ISecurityService
        _secService = Me.WorkItem.Services.Get(Of ISecurityService)(True)
        Return _secService.GetUnitPermission(viewName)
    End Function
    Public Function Setsecurity(ByVal viewName As String, ByVal LAID As Nullable(Of Guid), ByVal clinicId As Nullable(Of Guid)) As Object
        Dim _secService As ISecurityService
        _secService = Me.WorkItem.Services.Get(Of ISecurityService)(True)
        Return _secService.GetUnitPermission(viewName, LAID, clinicId)
    End Function

    Public Function GetUpdatelevel(ByVal viewName As String) As Level
        ' Only the first call reaches the security service. A later call with a different view
        ' name still returns the level cached for the first name.
        If _updateLevel Is Nothing Then
            Dim _secService As ISecurityService
            _secService = Me.WorkItem.Services.Get(Of ISecurityService)(True)
            _updateLevel = _secService.GetUpdatePermissionLevel(viewName)
        End If
        Return _updateLevel
    End Function

    Public Function GetViewLevel(ByVal viewName As String) As Level
        ' Cached the same way as the update level: the view name of the first call decides the
        ' value that every later call returns.
        If _viewLevel Is Nothing Then
            Dim _secService As ISecurityService
            _secService = Me.WorkItem.Services.Get(Of ISecurityService)(True)
            _viewLevel = _secService.GetViewPermissionLevel(viewName)
        End If
        Return _viewLevel
    End Function

    <EventPublication("ShowMessages", PublicationScope.Global)> _
    Public Event SendMessages As EventHandler(Of EventArgs(Of ClientList(Of ErrorMessageController.Interface.BusinessEntities.cErrorMessage)))
    <ServiceDependency()> _
    Public WriteOnly Property loginService() As LoginController.Interface.Services.ILoginService
        Set(ByVal value As LoginController.Interface.Services.ILoginService)
            _loginService = value
        End Set
    End Property

    ''' <summary>
    ''' Only the operation proxy and the translator service arrive through the constructor; the
    ''' other services are set afterwards through the ServiceDependency property setters.
    ''' </summary>
    Public Sub New(<ServiceDependency()> ByVal operationService As OperationProxyService.Services.IOperationProxyService, <ServiceDependency()> ByVal translator As IEntityTranslatorService)
        MyBase.New()
        _translator = translator
        _operationService = operationService
    End Sub

    <ServiceDependency()> _
    Public WriteOnly Property LocalAgencyService() As ILocalAgencyService
        Set(ByVal value As ILocalAgencyService)
            _localAgencyservice = value
        End Set
    End Property
    <ServiceDependency()> _
    Public WriteOnly Property CodeService() As ICodeService
        Set(value As ICodeService)
            _codeService = value
        End Set
    End Property

    <ServiceDependency()> _
    Public WriteOnly Property UserService() As UserController.Interface.Services.IUserService
        Set(value As UserController.Interface.Services.IUserService)
            _userService = value
        End Set
    End Property
    <ServiceDependency()> _
    Public WriteOnly Property UIOutputControllerService() As UIOutPutController.Interface.Services.IUIOutputService
        Set(ByVal value As UIOutPutController.Interface.Services.IUIOutputService)
            _uiOutputController = value
        End Set
    End Property

    <ServiceDependency()> _
    Public WriteOnly Property OPControllerService() As OperationController.Interface.Services.IOperationService
        Set(ByVal value As OperationController.Interface.Services.IOperationService)
            _opControllerService = value
        End Set
    End Property

    Public Overrides Sub OnViewReady()
        MyBase.OnViewReady()
        ' Registers the Save command first, then shows a status text and a wait cursor; DoEvents
        ' lets the status text paint before the slow service call blocks the UI thread.
        Me.AddSaveTask("Save", "&Save")
        RaiseEvent ShowStatusMessage(Me, New EventArgs(Of String)("Getting Time Study..."))
        System.Windows.Forms.Application.DoEvents()
        Me.View.SetCursor(System.Windows.Forms.Cursors.WaitCursor)
        ' The translators need the current staff ID, the user names and the session ID. They are
        ' registered just before the translation and removed right after it, so only this call
        ' uses them.
        Dim translators As List(Of IEntityTranslator) = RegisterEntityTranslators()
        Dim staffDatasetEntity As _
            TALMEBEX.Services.Operations.BusinessObjects.TimeStudyStaffDatasetEntity = _
            _operationService.GetTimeStudyStaff
        _TimeStudyStaffDataSetEntity = _translator.Translate(Of cTimeStudyStaffDatasetEntity)(staffDatasetEntity)
        RemoveEntityTranslators(translators)
        ' Totals are filled in before binding, so the view gets the data already summed and
        ' sorted; the view then starts out read-only.
        InitializeData()
        View.BindData()
        View.MakeReadOnly(True)
        ShowSystemMessage()
        RaiseEvent ShowStatusMessage(Me, New EventArgs(Of String)("Ready"))
        System.Windows.Forms.Application.DoEvents()
        Me.View.SetCursor(System.Windows.Forms.Cursors.Default)
    End Sub

    ''' <summary>
    ''' A new activity is tied to its staff record through TSS_ID only; it is not added to any list
    ''' here.
    ''' </summary>
    Public Function CreateTimeStudyActivity(ByVal TSS_ID As Guid) As cTimeStudyActivity
        Return New cTimeStudyActivity(TSS_ID)
    End Function

    Private Sub InitializeData()
        Dim activityTypes As ClientList(Of OperationController.Interface.BusinessEntities.cTimeStudyActivityTypeReadOnly) = Me.TimeStudyActivityTypes
        ' For each activity whose type is found, the short description is copied, and the hours
        ' and minutes are added both to the field of the type's cost category and to the totals.
        ' For example, 2 hours 30 minutes of a "CS" type add 2 to CSHours, 30 to CSMinutes, 2 to
        ' TotalHours and 30 to TotalMinutes. A category outside AD, BF, CS and NE adds to the
        ' totals only. The sums add to the current values, so this runs only just after fresh data
        ' arrives from the service.
        For Each timeStudyStaff As cTimeStudyStaff In _TimeStudyStaffDataSetEntity.cTimeStudyStaffList
            For Each timeStudyActivity As cTimeStudyActivity In timeStudyStaff.cTimeStudyActivityList
                Dim findFields As New Hashtable
                findFields.Add("ID", timeStudyActivity.TSAT_ID)
                Dim matchingActivityTypes As ClientList(Of OperationController.Interface.BusinessEntities.cTimeStudyActivityTypeReadOnly) = activityTypes.FindIntheList(findFields)
                If matchingActivityTypes Is Nothing = False AndAlso matchingActivityTypes.Count > 0 Then
                    timeStudyActivity.ShortDescription = matchingActivityTypes.Item(0).ShortDescription
                    ' Trimmed and upper-cased, so " cs" and "CS" fall into the same category.
                    Dim costCategoryCd As String = Trim(matchingActivityTypes.Item(0).CostCategoryCd.ToUpper)
                    If costCategoryCd = "AD" Then
                        timeStudyActivity.AdminHours += timeStudyActivity.HourNr
                        timeStudyActivity.AdminMinutes += timeStudyActivity.MinuteNr
                    ElseIf costCategoryCd = "BF" Then
                        timeStudyActivity.BrestFeedingHours += timeStudyActivity.HourNr
                        timeStudyActivity.BrestFeedingMinutes += timeStudyActivity.MinuteNr
                    ElseIf costCategoryCd = "CS" Then
                        timeStudyActivity.CSHours += timeStudyActivity.HourNr
                        timeStudyActivity.CSMinutes += timeStudyActivity.MinuteNr
                    ElseIf costCategoryCd = "NE" Then
                        timeStudyActivity.NutritionHours += timeStudyActivity.HourNr
                        timeStudyActivity.NutritionMinues += timeStudyActivity.MinuteNr
                    End If
                    timeStudyActivity.TotalHours += timeStudyActivity.HourNr
                    timeStudyActivity.TotalMinutes += timeStudyActivity.MinuteNr
                End If
            Next
            ' Each staff record's activities are sorted by short description once their
            ' descriptions have been filled in.
            timeStudyStaff.cTimeStudyActivityList.SortList("ShortDescription", System.ComponentModel.ListSortDirection.Ascending)
        Next
    End Sub

    ''' <summary>
    ''' Returns the translators it registered so that the caller can remove exactly those after
    ''' translating.
    ''' </summary>
    Private Function RegisterEntityTranslators() As List(Of IEntityTranslator)
        Dim currentStfpID As Guid = Me.StfpID
        Dim translators As New List(Of IEntityTranslator)
        With Me._translator
            Dim translator As IEntityTranslator
            translator = New TimeStudyActivityTranslator(currentStfpID, Me.UserNames)
            translators.Add(translator)
            .RegisterEntityTranslator(translator)
            translator = New TimeStudyStaffTranslator(currentStfpID, Me.UserNames)
            translators.Add(translator)
            .RegisterEntityTranslator(translator)
            translator = New TimeStudyStaffDatasetTranslator(Me.SessionID)
            translators.Add(translator)
            .RegisterEntityTranslator(translator)
        End With
        Return translators
    End Function
    Private Sub RemoveEntityTranslators(ByVal translators As List(Of IEntityTranslator))
        For Each translator As IEntityTranslator In translators
            _translator.RemoveEntityTranslator(translator)
        Next
    End Sub
    Public Sub ClearMessages()
        ' An empty list is published so that message subscribers clear what they show. Emptying
        ' the error text lets Save run again.
        Dim ErrorMessages As New ClientList(Of cErrorMessage)
        ErrorMessages.Clear()
        If _strErrorMsg Is Nothing = False Then
            _strErrorMsg.Length = 0
        End If
        RaiseEvent SendMessages(Me, New EventArgs(Of ClientList(Of cErrorMessage))(ErrorMessages))
    End Sub
    Public Sub PopulateTimeStudyDates(ByVal stfp_ID As Guid, ByVal TS_ID As Guid, ByVal ClnId As Guid, ByVal LaID As Guid)
        Dim nStartDate, nEndDate As Date
        Dim TimeStudyStatus As String = String.Empty
        ' The filtered list is emptied first, so a time study ID that is not found, or one with an
        ' empty status, leaves the view showing no rows.
        Data.cFilteredTimeStudyStaffList.Clear()
        ' Takes the start date, end date and status of the chosen study from the agency's study
        ' list; time of day is dropped so that whole days are compared.
        For Each TimeStudy As OperationController.Interface.BusinessEntities.cTimeStudyReadOnly In Me.TimeStudyList(LaID)
            If TimeStudy.ID = TS_ID Then
                nStartDate = TimeStudy.StartDt.Date
                nEndDate = TimeStudy.EndDt.Date
                TimeStudyStatus = TimeStudy.Status
                Exit For
            End If
        Next
        If TimeStudyStatus <> "" Then
            Dim createDic As New Hashtable
            Dim findfields As New Hashtable
            findfields.Add("TS_ID", TS_ID)
            findfields.Add("Cln_ID", ClnId)
            findfields.Add("Stfp_ID", stfp_ID)
            ' Copies the staff rows of this study, clinic and person into the filtered list; each
            ' row takes the study's status, and its date is recorded in createDic.
            Data.cTimeStudyStaffList.FindIntheList(findfields, Data.cFilteredTimeStudyStaffList)
            Dim nindex As Integer
            For nindex = 0 To Data.cFilteredTimeStudyStaffList.Count - 1
                Dim nstudydate As Date = Data.cFilteredTimeStudyStaffList(nindex).TimeStudyDt.Date
                TS_ID = Data.cFilteredTimeStudyStaffList(nindex).TS_ID
                Data.cFilteredTimeStudyStaffList(nindex).Status = TimeStudyStatus
                ' Two rows on the same date leave a single key in createDic; the later row
                ' replaces the earlier one.
                If createDic.Contains(nstudydate) Then
                    createDic.Remove(nstudydate)
                End If
                createDic.Add(nstudydate, TS_ID)
            Next
            Dim nDateDiff As Integer
            ' The loop runs once for each day from the end date back to the start date, inclusive.
            ' A study from day 1 to day 7 gives nDateDiff 6, and so seven passes over days 7, 6, …
            ' 1.
            nDateDiff = nEndDate.Subtract(nStartDate).Days
            For nindex = 0 To nDateDiff
                ' A day with no existing row gets a new staff row. The new row goes into the main
                ' list, not into the filtered list, and so it shows only after the filtered list
                ' is rebuilt.
                If createDic.ContainsKey(nEndDate.Date) = False Then
                    Dim addTimeStudyStaff As New cTimeStudyStaff(TS_ID, stfp_ID, ClnId, nEndDate, TimeStudyStatus)
                    _TimeStudyStaffDataSetEntity.cTimeStudyStaffList.Add(addTimeStudyStaff)
                End If
                nEndDate = nEndDate.AddDays(-1)
            Next
        End If

    End Sub
    Public Function setAccess() As Boolean
        Dim excutelevel As Integer
        Dim Accessed As Boolean = False
        excutelevel = Setsecurity("Time Study Entry - Clinic Supervisor")
        ' Level 0 means no access; any other value is stored in ExecuteLevel and reported as
        ' access granted.
        If excutelevel <> 0 Then
            ExecuteLevel = excutelevel
            Accessed = True
        End If
        Return Accessed
    End Function
    Public Function GetDeleteConfirmation(ByVal typeDisplayName As System.String) As System.Boolean
        Dim errorController As ErrorMessageController.Interface.Services.IErrorMessageService
        errorController = Me.WorkItem.Services.Get(Of ErrorMessageController.Interface.Services.IErrorMessageService)()
        Dim errorMessage As cErrorMessage = errorController.GetErrorMessage(9040)
        ' The message text is a format string; the type display name fills its placeholder before
        ' it is shown in a Yes/No box, and only Yes counts as confirmed.
        errorMessage.PublicErrorDc = String.Format(errorMessage.PublicErrorDc, typeDisplayName)
        Dim retVal As System.Windows.Forms.DialogResult
        retVal = System.Windows.Forms.MessageBox.Show(errorMessage.PublicErrorDc, "Delete Confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        Return retVal.Equals(System.Windows.Forms.DialogResult.Yes)
    End Function
    Public Function Validate(ByVal timeStudyStaff As cTimeStudyStaff) As Boolean
        Dim valResults As Microsoft.Practices.EnterpriseLibrary.Validation.ValidationResults = _
           Microsoft.Practices.EnterpriseLibrary.Validation.Validation.Validate(Of cTimeStudyStaff)(timeStudyStaff)
        Return validateEntity(valResults)
    End Function
    Public Function Validate(ByVal timeStudyActivity As cTimeStudyActivity) As Boolean
        ' With no activity there is nothing to check, so it counts as valid, and no messages are
        ' published or cleared.
        If timeStudyActivity Is Nothing Then Return True
        Dim valResults As Microsoft.Practices.EnterpriseLibrary.Validation.ValidationResults = _
           Microsoft.Practices.EnterpriseLibrary.Validation.Validation.Validate(Of cTimeStudyActivity)(timeStudyActivity)
        Return validateEntity(valResults)
    End Function

    Private Function validateEntity(ByVal valResults As Microsoft.Practices.EnterpriseLibrary.Validation.ValidationResults) As Boolean
        Dim controller As IErrorMessageService = Me.WorkItem.Services.Get(Of IErrorMessageService)(True)
        Dim errorMessagesCollections As New ClientList(Of cErrorMessage)
        errorMessagesCollections.Clear()
        ' A new builder is made for each validation, so only the errors of the latest validated
        ' entity can block Save.
        _strErrorMsg = New System.Text.StringBuilder
        For Each result As Microsoft.Practices.EnterpriseLibrary.Validation.ValidationResult In valResults
            Dim val As WICValidationResult = CType(result, WICValidationResult)
            ' Each validation result's Message must hold a message number; a non-numeric message
            ' makes Convert.ToInt32 throw. The result must also be a WICValidationResult, or the
            ' CType cast fails.
            Dim errorMessage As cErrorMessage = controller.GetErrorMessage(Convert.ToInt32(val.Message))
            ' The result's parameters fill the message's format placeholders before the text is
            ' added to both the error text and the list.
            errorMessage.PublicErrorDc = String.Format(errorMessage.PublicErrorDc, val.Parameters)
            _strErrorMsg.Append(errorMessage.PublicErrorDc & vbCrLf)
            errorMessagesCollections.Add(errorMessage)
        Next
        ' The list is always published, even when it is empty, so a successful validation also
        ' clears messages shown before.
        RaiseEvent SendMessages(Me, New EventArgs(Of ClientList(Of cErrorMessage))(errorMessagesCollections))
        Return errorMessagesCollections.Count = 0
    End Function
    Protected Overrides Function Save() As Boolean
        ' Focus is moved first, so a control that is still being edited commits its value before
        ' the data is translated.
        Me.View.SetFocus()
        Dim save_Success As Boolean = True
        ' Saving goes ahead only when no validation error text is pending; otherwise the stored
        ' errors are shown and False is returned.
        If (_strErrorMsg Is Nothing = False AndAlso _strErrorMsg.Length > 0) = False Then
            RaiseEvent ShowStatusMessage(Me, New EventArgs(Of String)("Saving Time Study..."))
            System.Windows.Forms.Application.DoEvents()
            Me.View.SetCursor(System.Windows.Forms.Cursors.WaitCursor)
            Dim translators As List(Of IEntityTranslator) = RegisterEntityTranslators()
            ' The client data set is translated to the service entity, saved, and the returned
            ' entity is translated back and replaces the client data, so the view then shows what
            ' the service returned.
            Dim timeStudyStaff As _
                TALMEBEX.Services.Operations.BusinessObjects.TimeStudyStaffDatasetEntity = _
                _operationService.SaveTimeStudyStaff(_translator.Translate(Of _
                TALMEBEX.Services.Operations.BusinessObjects.TimeStudyStaffDatasetEntity)(_TimeStudyStaffDataSetEntity))
            _TimeStudyStaffDataSetEntity = _translator.Translate(Of cTimeStudyStaffDatasetEntity)(timeStudyStaff)
            RemoveEntityTranslators(translators)
            ' Totals are rebuilt on the freshly translated data; running this on the old data
            ' would add the hours a second time.
            InitializeData()
            View.refreshBindata()
            View.MakeReadOnly(True)
            save_Success = True
            RaiseEvent ShowStatusMessage(Me, New EventArgs(Of String)("Ready"))
            System.Windows.Forms.Application.DoEvents()
            Me.View.SetCursor(System.Windows.Forms.Cursors.Default)
        Else
            MessageBox.Show(_strErrorMsg.ToString, "Save Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            save_Success = False
        End If
        Return save_Success
    End Function

    Protected Function CheckAndSave() As Boolean
        Me.View.SetFocus()
        Dim existChanged As Boolean
        Dim canClose As Boolean = True
        existChanged = False
        ' With no changes the view may close at once, without a prompt.
        existChanged = Data.CheckForModified
        If existChanged = True Then
            Dim retVal As System.Windows.Forms.DialogResult
            Dim errorMessage As cErrorMessage
            Dim errorController As IErrorMessageService
            errorController = Me.WorkItem.Services.Get(Of ErrorMessageController.Interface.Services.IErrorMessageService)(True)
            errorMessage = errorController.GetErrorMessage(9041)
            retVal = MessageBox.Show(errorMessage.PublicErrorDc, "Save Confirmation", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            ' Yes closes only if Save succeeds, No closes and drops the changes, and Cancel keeps
            ' the view open.
            Select Case retVal
                Case System.Windows.Forms.DialogResult.Yes
                    canClose = Save()
                Case System.Windows.Forms.DialogResult.No
                    canClose = True
                Case System.Windows.Forms.DialogResult.Cancel
                    canClose = False
            End Select
        Else
            canClose = True
        End If
        Return canClose

    End Function

    Protected Overrides Sub PrepareToClose()
        MyBase.PrepareToClose()
        Me.View.PrepareToClose()
    End Sub

    Public Sub OnCloseView()
        MyBase.CloseView()
        RemoveSaveTask()
        RemoveSystemMessage()
        ' The view is disposed only when it implements IDisposable; the presenter disposes itself
        ' last, after its save task and system message are removed.
        If TypeOf (Me.View) Is IDisposable Then CType(Me.View, IDisposable).Dispose()
        Me.Dispose()
    End Sub

    Private Sub CloseMyView(ByVal e As EventArgs(Of Boolean))
        ' The result is written back into the event data so that the publisher of the close event
        ' learns whether the view agreed to close.
        e.Data = CheckAndSave()
        If e.Data = True Then
           OnCloseView()
        End If
    End Sub
    ''' <summary>
    ''' Both close events run on the UI thread, since CheckAndSave may show message boxes and Save
    ''' updates the view.
    ''' </summary>
    <EventSubscription("CloseYourView", Thread:=ThreadOption.UserInterface)> _
    Public Sub OnCloseMyView(ByVal sender As Object, ByVal e As EventArgs(Of Boolean))
        CloseMyView(e)
    End Sub
    <EventSubscription("Close", Thread:=ThreadOption.UserInterface)> _
    Public Sub OnClose(ByVal sender As Object, ByVal e As EventArgs(Of Boolean))
        CloseMyView(e)
    End Sub
End Class
