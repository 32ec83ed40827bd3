' Drives a Windows Forms screen where a staff member's time study activities are entered day by
' day, with a presenter supplying data, validation and security. Selections cascade in a fixed
' order: staff person, then clinic (cboLocalAgency), then time study period, then the list of
' dates shown by the navigator, then the activity grid for the current date. BindData runs this
' chain once at startup, and the SelectionChangeCommitted handlers rerun the parts below the combo
' that changed. The _dataBind flag keeps the handlers idle until BindData has finished. After each
' edit, the presenter's Validate result decides whether navigation and the combos stay enabled and
' whether the grid and contacts box are read-only. Category totals and "last modified" labels are
' rebuilt whenever the current date or its activities change.
Imports TALMEBEX.Infrastructure.Library
Imports TALMEBEX.TimeStudyEntry.Interface
Imports TALMEBEX.TimeStudyEntry.Interface.BusinessEntities
Imports TALMEBEX.OperationController.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Control
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure
Imports TALMEBEX.UserController.Interface.BusinessEntities
Imports TALMEBEX.LAClinicCountiesController.Interface.BusinessEntities
Imports System.ComponentModel
Imports TALMEBEX.Infrastructure.Layout
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports Microsoft.Practices.CompositeUI.SmartParts
Imports Microsoft.Practices.ObjectBuilder

''' <summary>
''' Marked as a CompositeUI smart part, so it is hosted inside a workspace; the constructor clears
''' TopLevel so the form can sit inside another control.
''' </summary>
<SmartPart()>
Public Class OPStaffTimeStudyEntry
    Inherits BaseClass_Navigator_Form
    Implements ITimeStudyEntry
    ''' <summary>
    ''' Assigned through the Presenter setter; nearly every method dereferences it, so it must be
    ''' set before OnLoad runs.
    ''' </summary>
    Private _presenter As TimeStudyEntryPresenter

#Region "Fields"
    ''' <summary>
    ''' Holds the most recent validation result computed in OnEditItemClick.
    ''' </summary>
    Private _bValidation As Boolean = False
    Private _btnSecurityAddEnabledStatus As Boolean = False
    ''' <summary>
    ''' Records whether the presenter allowed choosing another staff person when BindData ran;
    ''' ValidateUI re-enables cboStaffPerson only when this is True.
    ''' </summary>
    Private _cboUserSecurityEnabledStatus As Boolean = False
    ''' <summary>
    ''' False while BindData is rebuilding the combos and sources, True afterwards; the
    ''' staff-person, position-changed and editing handlers check it so they do nothing during
    ''' setup.
    ''' </summary>
    Private _dataBind As Boolean = False
    ''' <summary>
    ''' Is the same list bound to cboLocalAgency, so cboLocalAgency.SelectedIndex can index it
    ''' directly to read LA_ID.
    ''' </summary>
    Private _localAgencyList As New ClientList(Of cClinicList)
#End Region

#Region "Constructors"
    Public Sub New()
        InitializeComponent()
        ' Links the grid to the row buttons whose Click handlers below do the actual add and
        ' remove work.
        grdTimeStudyActivitiesGrid.AddRowButton = btnAddRow
        grdTimeStudyActivitiesGrid.RemoveRowButton = btnRemoveRow
        ' A form with TopLevel off can be added as a child control, which is how the smart part is
        ' embedded.
        TopLevel = False
    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' ObjectBuilder creates a fresh presenter and injects it here; the setter points the presenter
    ''' back at this form so it can call the ITimeStudyEntry members.
    ''' </summary>
    <CreateNew()> _
    Public WriteOnly Property Presenter() As TimeStudyEntryPresenter
        Set(ByVal Value As TimeStudyEntryPresenter)
            _presenter = Value
            _presenter.View = Me
        End Set
    End Property

#End Region


#Region "Overrides"

    ''' <summary>
    ''' Styles the grid and lets the presenter prepare the view before the base load, then adjusts
    ''' the navigator: no add or delete, wider date combo. The contacts textbox is bound to
    ''' ContactNr of the current bsTimeStudyStaff item, so it follows whichever date the navigator
    ''' shows.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        grdTimeStudyActivitiesGrid.SetGridStyle()
        _presenter.OnViewReady()
        MyBase.OnLoad(e)
        With baseNavigatorUserControl
            .NavigatorDeleteIsUsed = False
            .NavigatorAddIsUsed = False
            .cboNavigator.Size = New Size(270, 25)
            .lblNavigatorLeft.Size = New Size(200, 22)
        End With
        txtNonScheduledContacts.DataBindings.Add(New Infrastructure.Control.WicBinding("Text", bsTimeStudyStaff, "ContactNr", True))
    End Sub

    ''' <summary>
    ''' Access is computed only once the form is shown, after load-time binding has filled
    ''' bsTimeStudy and bsTimeStudyStaff, which SetAccess reads.
    ''' </summary>
    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        MyBase.OnShown(e)
        SetAccess()
        cboStaffPerson.Focus()
    End Sub

    ''' <summary>
    ''' Entering edit mode refreshes the activity types allowed for the selected staff person. It
    ''' then validates the current date's record, making the form read-only if that fails, and
    ''' validates the current activity row. If the record is valid but the row is not, navigation
    ''' stays disabled, so the user cannot leave the date with a bad row.
    ''' </summary>
    Protected Overrides Sub OnEditItemClick()
        MyBase.OnEditItemClick()

        Dim _bvalid As Boolean = False
        If cboStaffPerson.SelectedIndex > -1 Then
            bsActivity.Clear()
            bsActivity.DataSource = _presenter.FilteredTimeStudyActivityType(DirectCast(cboStaffPerson.SelectedValue, Guid))
            bsActivity.ResetBindings(False)
        End If
        ' _bvalid stays False when no period exists, which also skips the activity check below.
        If bsTimeStudy.Count > 0 Then
            _bvalid = _presenter.Validate(CurrentTimeStudyStaff)
            baseNavigatorUserControl.NavigatorEditIsEnabled = False
            _bValidation = _bvalid
            MakeReadOnly(Not _bvalid)
        End If
        If bsTimeStudyStaff.Count > 0 AndAlso _bvalid Then
            _bValidation = _presenter.Validate(CurrentTimeStudyActivity)

            baseNavigatorUserControl.EnableNavigation = _bValidation
            baseNavigatorUserControl.NavigatorEditIsEnabled = False
        End If
        txtNonScheduledContacts.Focus()
    End Sub


#Region "Interface_Implementation"

    ''' <summary>
    ''' Turning off list-change events before dropping each source stops handlers such as
    ''' bsTimeStudyActivity_ListChanged from firing during teardown. Afterwards
    ''' CurrentTimeStudyActivity and CurrentTimeStudyStaff return Nothing, because both check for a
    ''' Nothing source.
    ''' </summary>
    Public Sub PrepareToClose() Implements ITimeStudyEntry.PrepareToClose

        If Not bsActivity Is Nothing Then
            bsActivity.RaiseListChangedEvents = False
            bsActivity = Nothing
        End If
        If Not bsTimeStudyActivity Is Nothing Then
            bsTimeStudyActivity.RaiseListChangedEvents = False
            bsTimeStudyActivity = Nothing
        End If
        If Not bsTimeStudy Is Nothing Then
            bsTimeStudy.RaiseListChangedEvents = False
            bsTimeStudy = Nothing
        End If
        If Not bsTimeStudyStaff Is Nothing Then
            bsTimeStudyStaff.RaiseListChangedEvents = False
            bsTimeStudyStaff = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Builds the whole screen in dependency order. Clearing _dataBind first keeps PositionChanged
    ''' and editing handlers quiet while sources are reassigned; it is set True only at the very
    ''' end.
    ''' </summary>
    Public Sub BindData() Implements ITimeStudyEntry.BindData
        _dataBind = False
        ' Bound while its date list is still empty: Mono's BindingSource fails when a child source
        ' is attached and the parent's first list already holds rows.
        bsTimeStudyStaff.DataSource = _presenter.Data
        ' Without setAccess, the staff combo is locked on the logged-in person that
        ' LoadStaffPerson selects.
        If Not _presenter.setAccess Then
            cboStaffPerson.Enabled = False
            _cboUserSecurityEnabledStatus = False
        Else
            _cboUserSecurityEnabledStatus = True
        End If


        ' The staff person must be chosen first: the activity-type filter below and the clinic
        ' list both read cboStaffPerson's selection.
        LoadStaffPerson()

        bsActivity.Clear()
        bsActivity.DataSource = _presenter.FilteredTimeStudyActivityType(CType(cboStaffPerson.SelectedValue, Guid))
        bsActivity.ResetBindings(False)
        LoadLocalAgencyClinic()

        ' The presenter's ClinicID may not be in this staff person's clinic list, in which case
        ' the fallback below applies.
        cboLocalAgency.SelectedValue = _presenter.ClinicID

        'if the preferred LA_ID is not selected - select the first one in list
        If cboLocalAgency.SelectedIndex < 0 AndAlso cboLocalAgency.Items.Count > 0 Then
            cboLocalAgency.SelectedIndex = 0
        End If


        ' LoadTimeStudy needs a selected clinic, SetCurrentTimePeriod needs its periods, and
        ' LoadTimeStudyDates needs a selected period, so these three calls must keep this order.
        LoadTimeStudy()

        SetCurrentTimePeriod()

        LoadTimeStudyDates()

        ' When the presenter reports IsNDT, the clinic cannot be changed; ValidateUI keeps that
        ' rule.
        cboLocalAgency.Enabled = Not _presenter.IsNDT

        ' Rebound after LoadTimeStudyDates has filled the date list. The navigator then shows
        ' FormatedTimeStudyDt for each record and uses ID as its value.
        bsTimeStudyStaff.DataSource = _presenter.Data
        baseNavigatorUserControl.DisplayMember = "FormatedTimeStudyDt"
        baseNavigatorUserControl.ValueMember = "ID"
        baseNavigatorUserControl.BindingSource = bsTimeStudyStaff

        ' Must run after the navigator is bound, because it sets the navigator combo's
        ' SelectedIndex.
        SetCurrentDate()

        ' The grid's activity column stores an activity type ID in each row's TSAT_ID and displays
        ' its ShortDescription, drawn from the staff person's filtered types in bsActivity.
        colActivity.DisplayMember = "ShortDescription"
        colActivity.ValueMember = "ID"
        colActivity.DataPropertyName = "TSAT_ID"
        colActivity.DataSource = bsActivity

        ' Cleared before adding, because WinForms rejects a second binding on the same property;
        ' the same pattern repeats wherever the deadline label is rebound.
        lblDeadlineForSubmissionValue.DataBindings.Clear()

        If (Not bsTimeStudy Is Nothing AndAlso bsTimeStudy.Count > 0) Then
            lblDeadlineForSubmissionValue.DataBindings.Add(New WicBinding("Text", bsTimeStudy, "SubmissionDeadlineDt", True, DataSourceUpdateMode.Never, Nothing, "MM/dd/yyyy"))
        End If
        ' Fills the hour column with 0 to 24 and the minute column with 0 to 55 in steps of 5,
        ' which gives 12 minute choices.
        PopulateHoursAndMinutes()
        CalculateCategoryTotals()
        PopulateModDateAndUser()
        _dataBind = True

    End Sub

    ''' <summary>
    ''' A lighter refresh that keeps the current combo selections and rebuilds only the date list,
    ''' totals and modification labels.
    ''' </summary>
    Public Sub refreshBindata() Implements ITimeStudyEntry.refreshBindata
        LoadTimeStudyDates()
        CalculateCategoryTotals()
        PopulateModDateAndUser()
    End Sub

    Public Sub SetFocus() Implements ITimeStudyEntry.SetFocus
        txtFocus.Focus()
    End Sub

    ''' <summary>
    ''' True locks both the contacts box and the grid. SetCurrentTimePeriod and SetCurrentDate pass
    ''' True, so the form starts read-only until OnEditItemClick validates.
    ''' </summary>
    Protected Overrides Sub MakeReadOnly(ByVal status As Boolean) Implements ITimeStudyEntry.MakeReadOnly
        txtNonScheduledContacts.ReadOnly = status
        grdTimeStudyActivitiesGrid.ReadOnly = status

    End Sub

    Public Sub SetCursor(ByVal theCursor As System.Windows.Forms.Cursor) Implements ITimeStudyEntry.SetCursor
        Cursor = theCursor
    End Sub

#End Region

    ''' <summary>
    ''' Supplies a presenter-built activity tied to the current date's staff record. It also appends
    ''' that activity to the matching record in the full cTimeStudyStaffList (matched by ID), so the
    ''' new row lives in that record's activity collection. Navigation is turned off until
    ''' ListChanged finds the new row valid.
    ''' </summary>
    Private Sub bsTimeStudyActivity_AddingNew(ByVal sender As Object, ByVal e As System.ComponentModel.AddingNewEventArgs) Handles bsTimeStudyActivity.AddingNew
        e.NewObject = _presenter.CreateTimeStudyActivity(CurrentTimeStudyStaff.ID)
        Dim mytable As New Hashtable
        Dim myitem As cTimeStudyStaff = Nothing
        mytable.Add("ID", CurrentTimeStudyStaff.ID)
        _presenter.Data.cTimeStudyStaffList.FindFirstInTheList(mytable, myitem)
        ' If the lookup leaves myitem as Nothing, the new activity is not appended to any record.
        If Not myitem Is Nothing Then
            myitem.cTimeStudyActivityList.Add(e.NewObject)
        End If
        bsTimeStudyActivity.ResetBindings(False)

        baseNavigatorUserControl.EnableNavigation = False

    End Sub

    ''' <summary>
    ''' Only ItemChanged, an edit to an existing row, triggers recalculation here; the remove button
    ''' recalculates on its own. Navigation is enabled only when the grid reports the row valid and
    ''' the presenter's Validate also passes.
    ''' </summary>
    Private Sub bsTimeStudyActivity_ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Handles bsTimeStudyActivity.ListChanged
        If Not _presenter Is Nothing Then
            Dim _bvalid As Boolean = False

            If e.ListChangedType = System.ComponentModel.ListChangedType.ItemChanged Then
                CalculateCategoryTotals()
                ValidateUI()
                If grdTimeStudyActivitiesGrid.RowValid Then
                    _bvalid = _presenter.Validate(CurrentTimeStudyActivity)
                End If
                baseNavigatorUserControl.EnableNavigation = _bvalid
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing when the activity source has been released by PrepareToClose or has no
    ''' current row; callers such as Validate then receive Nothing.
    ''' </summary>
    Public ReadOnly Property CurrentTimeStudyActivity() As cTimeStudyActivity
        Get
            Dim myitem As cTimeStudyActivity = Nothing
            If Not bsTimeStudyActivity Is Nothing AndAlso Not bsTimeStudyActivity.Current Is Nothing Then
                myitem = DirectCast(bsTimeStudyActivity.Current, cTimeStudyActivity)
            End If
            Return myitem
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing when there are no dates for the chosen period or after PrepareToClose.
    ''' </summary>
    Public ReadOnly Property CurrentTimeStudyStaff() As cTimeStudyStaff
        Get
            Dim _CurrentTimeStudyStaff As cTimeStudyStaff = Nothing
            If Not bsTimeStudyStaff Is Nothing AndAlso Not bsTimeStudyStaff.Current Is Nothing Then
                _CurrentTimeStudyStaff = DirectCast(bsTimeStudyStaff.Current, cTimeStudyStaff)
            End If
            Return _CurrentTimeStudyStaff
        End Get
    End Property

    ''' <summary>
    ''' Selects the clinic's period whose StartDt..EndDt range includes today, with both ends
    ''' inclusive. For example, a period running from the 1st to the 15th is chosen when today is
    ''' the 15th. If no period matches, the previous selection stays. The presenter's default
    ''' indexer, keyed by LA_ID, supplies the periods.
    ''' </summary>
    Private Sub SetCurrentTimePeriod()

        If cboLocalAgency.SelectedIndex >= 0 Then
            For Each t As cTimeStudyReadOnly In _presenter(_localAgencyList(cboLocalAgency.SelectedIndex).LA_ID)
                If t.StartDt.Date <= Date.Today AndAlso t.EndDt.Date >= Date.Today Then
                    cboTimeStudyPeriod.SelectedValue = t.ID
                    Exit For
                End If
            Next
        End If
        MakeReadOnly(True)

    End Sub

    ''' <summary>
    ''' Moves the navigator to the first date, then to today's date if the filtered list contains
    ''' it. For example, with dates the 3rd, 4th and 5th and today being the 5th, the counter
    ''' reaches 2 and that index is selected. The inner check prevents setting an index on an empty
    ''' navigator.
    ''' </summary>
    Private Sub SetCurrentDate()
        If baseNavigatorUserControl.cboNavigator.Items.Count > 0 Then
            baseNavigatorUserControl.cboNavigator.SelectedIndex = 0
        End If
        Dim CurrentCboNavigator As Integer = 0
        For Each t As cTimeStudyStaff In _presenter.Data.cFilteredTimeStudyStaffList
            If t.TimeStudyDt.Date = Date.Today Then
                If baseNavigatorUserControl.cboNavigator.SelectedIndex > -1 Then
                    baseNavigatorUserControl.cboNavigator.SelectedIndex = CurrentCboNavigator
                End If
                Exit For
            End If
            CurrentCboNavigator += 1
        Next
        MakeReadOnly(True)
    End Sub

    Private Sub PopulateHoursAndMinutes()
        For h As Byte = 0 To 24
            colHours.Items.Add(h)
        Next
        For m As Byte = 0 To 55 Step 5
            colMinutes.Items.Add(m)
        Next
    End Sub

    ''' <summary>
    ''' Sums the hours and minutes of every activity for the selected staff person on the current
    ''' date and splits them by the activity type's cost category. For example, AD 2 h 30 plus CS 1
    ''' h 45 gives a total of 3 h 75, shown as "4 hr 15 min ( 4.25 )". Activities whose type is not
    ''' found, or has no category code, are left out of every total. Codes other than the four
    ''' listed count toward the day total only.
    ''' </summary>
    Private Sub CalculateCategoryTotals()
        Dim clientServicesHr As Double = 0
        Dim clientServicesMin As Double = 0
        Dim nutritionEducationHr As Double = 0
        Dim nutritionEducationMin As Double = 0
        Dim BreastFeedingHr As Double = 0
        Dim BreastFeedingMin As Double = 0
        Dim AdministrationHr As Double = 0
        Dim AdministrationMin As Double = 0
        Dim TotalHr As Double = 0
        Dim TotalMin As Double = 0
        Dim myforeignKeyValue As Guid
        Dim tstimeStudyActivityTypeList As ClientList(Of cTimeStudyActivityTypeReadOnly) = Nothing
        ' With no staff person selected, the type list stays Nothing and every label falls through
        ' to the zero text.
        If Not cboStaffPerson.SelectedValue Is Nothing Then
            tstimeStudyActivityTypeList = _presenter.TimeStudyActivityTypes
        End If


        Dim mytable As New Hashtable
        myforeignKeyValue = CType(cboStaffPerson.SelectedValue, Guid)
        mytable.Add("Stfp_ID", myforeignKeyValue)
        ' The date key is added only when a current record exists; without it the search matches
        ' on Stfp_ID alone, so all of that person's loaded dates are summed.
        If Not bsTimeStudyStaff Is Nothing And bsTimeStudyStaff.Count > 0 Then
            mytable.Add("TimeStudyDt", DirectCast(bsTimeStudyStaff.Current, cTimeStudyStaff).TimeStudyDt)

        End If
        Dim templist As New ClientList(Of cTimeStudyStaff)
        _presenter.Data.cTimeStudyStaffList.FindIntheList(mytable, templist)

        If Not tstimeStudyActivityTypeList Is Nothing Then
            For Each item As cTimeStudyStaff In templist

                'calculate hours and minutes
                For Each tsa As cTimeStudyActivity In item.cTimeStudyActivityList

                    Dim matchingActivityTypes As New ClientList(Of cTimeStudyActivityTypeReadOnly)
                    Dim mytable_loc As New Hashtable
                    mytable_loc.Add("ID", tsa.TSAT_ID)
                    tstimeStudyActivityTypeList.FindIntheList(mytable_loc, matchingActivityTypes)

                    If matchingActivityTypes.Count > 0 Then
                        If Not matchingActivityTypes(0).CostCategoryCd Is Nothing Then
                            ' Upper-casing and trimming make codes such as " ad" match "AD".
                            Select Case Trim(matchingActivityTypes(0).CostCategoryCd.ToUpper)

                                Case "AD"
                                    AdministrationHr += tsa.HourNr
                                    AdministrationMin += tsa.MinuteNr
                                Case "BF"
                                    BreastFeedingHr += tsa.HourNr
                                    BreastFeedingMin += tsa.MinuteNr
                                Case "CS"
                                    clientServicesHr += tsa.HourNr
                                    clientServicesMin += tsa.MinuteNr
                                Case "NE"
                                    nutritionEducationHr += tsa.HourNr
                                    nutritionEducationMin += tsa.MinuteNr
                            End Select

                            TotalHr += tsa.HourNr
                            TotalMin += tsa.MinuteNr
                        End If
                    End If


                Next
            Next
        End If
        lblTotalHoursForDayValue.Text = ConvertHourMin(TotalHr, TotalMin)
        lblAdministrationValue.Text = ConvertHourMin(AdministrationHr, AdministrationMin)
        lblBreastfeedingValue.Text = ConvertHourMin(BreastFeedingHr, BreastFeedingMin)
        lblClientServicesValue.Text = ConvertHourMin(clientServicesHr, clientServicesMin)
        lblNutritionEducationValue.Text = ConvertHourMin(nutritionEducationHr, nutritionEducationMin)

        ' Stores the day's total as fractional hours on the current row; for example, 3 h 75 m
        ' normalises through TimeSpan to 4.25.
        If Not CurrentTimeStudyActivity Is Nothing Then
            Dim total As New TimeSpan(TotalHr, TotalMin, 0)
            CurrentTimeStudyActivity.TotalHours = total.TotalHours

        End If

    End Sub

    ''' <summary>
    ''' TimeSpan normalises overflowing minutes into hours and days. For example, 23 h plus 90 m
    ''' becomes "1 Day 0 hr 30 min ( 24.50 )". The second check replaces "Day" with "Days" when
    ''' there is more than one.
    ''' </summary>
    Private Function ConvertHourMin(ByVal TotalHours As Double, ByVal TotalMinutes As Double) As String

        If TotalHours > 0 Or TotalMinutes > 0 Then
            Dim ts As New TimeSpan(TotalHours, TotalMinutes, 0)
            Dim strDays As String = String.Empty

            If ts.Days > 0 Then
                strDays = ts.Days.ToString & " Day "
            End If
            If ts.Days > 1 Then
                strDays = ts.Days.ToString & " Days "
            End If
            Return strDays & ts.Hours.ToString & " hr " & Format(ts.Minutes, "00") & "  min  ( " & Format(ts.TotalHours, "0.00") & " )"
        End If
        ' Zero totals get the same layout as the formatted string, so the labels stay aligned.
        Return "0 hr 00  min  ( 0.00 )"
    End Function

    ''' <summary>
    ''' Clears the filtered date list, rebinds the deadline label and sets the presenter's
    ''' CurrentLA_ID from the clinic selected in cboLocalAgency.
    ''' </summary>
    Private Sub DataBindTimeStudy()

        If _presenter.Data.cFilteredTimeStudyStaffList.Count > 0 Then
            _presenter.Data.cFilteredTimeStudyStaffList.Clear()
        End If

        ' Indexing by the combo's SelectedIndex assumes GetClinics returns clinics in the same
        ' order used to fill cboLocalAgency.
        Dim CurrentClinic = _presenter.GetClinics(DirectCast(cboStaffPerson.SelectedItem, cStaffPerson))(cboLocalAgency.SelectedIndex)

        lblDeadlineForSubmissionValue.DataBindings.Clear()
        If (Not bsTimeStudy Is Nothing AndAlso bsTimeStudy.Count > 0) Then
            lblDeadlineForSubmissionValue.DataBindings.Add(New WicBinding("Text", bsTimeStudy, "SubmissionDeadlineDt", True, DataSourceUpdateMode.Never, Nothing, "MM/dd/yyyy"))
        End If

        bsTimeStudyActivity.ResetBindings(False)

        _presenter.CurrentLA_ID = CurrentClinic.LA_ID

        PopulateModDateAndUser()

    End Sub

    ''' <summary>
    ''' Rebuilds the navigator's date list. The presenter first loads dates for the staff person,
    ''' period, clinic ID and that clinic's LA_ID. The full list is then filtered by TS_ID, Cln_ID
    ''' and Stfp_ID into the filtered list and sorted oldest first. With no period selected, the
    ''' list stays empty and navigation stays off.
    ''' </summary>
    Private Sub LoadTimeStudyDates()
        Dim _stfp_id, _ts_id As Guid
        If _presenter.Data.cFilteredTimeStudyStaffList.Count > 0 Then
            _presenter.Data.cFilteredTimeStudyStaffList.Clear()
        End If
        baseNavigatorUserControl.EnableNavigation = False
        If Not cboTimeStudyPeriod.SelectedItem Is Nothing Then
            ' Resets the navigator's current item before the list under it is replaced.
            NavigatorControl.ResetCurrent()

            baseNavigatorUserControl.EnableNavigation = True

            Dim _myActiveList As New Hashtable
            _ts_id = DirectCast(cboTimeStudyPeriod.SelectedValue, Guid)

            _stfp_id = DirectCast(cboStaffPerson.SelectedValue, Guid)
            _presenter.PopulateTimeStudyDates(_stfp_id, _ts_id, DirectCast(cboLocalAgency.SelectedValue, Guid), _localAgencyList(cboLocalAgency.SelectedIndex).LA_ID)
            _myActiveList.Add("TS_ID", _ts_id)
            _myActiveList.Add("Cln_ID", cboLocalAgency.SelectedValue)
            _myActiveList.Add("Stfp_ID", _stfp_id)

            _presenter.Data.cTimeStudyStaffList.FindIntheList(_myActiveList, _presenter.Data.cFilteredTimeStudyStaffList)
            _presenter.Data.cFilteredTimeStudyStaffList.SortList("TimeStudyDt", ListSortDirection.Ascending)


            bsTimeStudyStaff.DataSource = _presenter.Data
            bsTimeStudyStaff.ResetBindings(False)


            ' Base security is applied before SetAccess, which also calls it after deciding
            ' whether the grid is editable.
            SetSecurity()
            SetAccess()

        End If
    End Sub

    ''' <summary>
    ''' DisplayMember and ValueMember are set before DataSource, and the logged-in staff person is
    ''' selected by default.
    ''' </summary>
    Private Sub LoadStaffPerson()
        cboStaffPerson.DisplayMember = "UserID"
        cboStaffPerson.ValueMember = "ID"
        cboStaffPerson.DataSource = _presenter.Users
        cboStaffPerson.SelectedValue = _presenter.LoginstfpID


    End Sub

    ''' <summary>
    ''' The clinic list depends on the selected staff person. It is kept in _localAgencyList so
    ''' other methods can look up LA_ID by combo index.
    ''' </summary>
    Private Sub LoadLocalAgencyClinic()
        cboLocalAgency.DisplayMember = "AgencyFFID_ClinicFFID_ClinicName"
        cboLocalAgency.ValueMember = "ID"
        _localAgencyList = _presenter.GetClinics(DirectCast(cboStaffPerson.SelectedItem, cStaffPerson))
        cboLocalAgency.DataSource = _localAgencyList
        cboLocalAgency.SelectedValue = _presenter.ClinicID
    End Sub


    ''' <summary>
    ''' With no clinic selected, the period source is left unchanged. bsTimeStudy feeds both the
    ''' period combo and the deadline label.
    ''' </summary>
    Private Sub LoadTimeStudy()
        If cboLocalAgency.SelectedIndex >= 0 Then
            Dim _curr_cln As cClinicList
            _curr_cln = _presenter.GetClinics(DirectCast(cboStaffPerson.SelectedItem, cStaffPerson))(cboLocalAgency.SelectedIndex)
            bsTimeStudy.DataSource = _presenter(_curr_cln.LA_ID)
            bsTimeStudy.ResetBindings(False)
            cboTimeStudyPeriod.DisplayMember = "TimeStudyPeriod"
            cboTimeStudyPeriod.ValueMember = "ID"
            cboTimeStudyPeriod.DataSource = bsTimeStudy
        End If
    End Sub

    ''' <summary>
    ''' Shows whichever is newest: the date record itself (counted only if it has activities or a
    ''' contact count) or any of its activities. For example, a record modified at 9:00 with an
    ''' activity modified at 10:30 shows the activity's user and date. On equal times the earlier
    ''' candidate is kept because the comparison is strict; with nothing to show, both labels are
    ''' blank.
    ''' </summary>
    Private Sub PopulateModDateAndUser()
        Dim irow As Integer = 0

        Dim newModDate As Date = Date.MinValue
        Dim newModUser As String = String.Empty
        Dim newModDate_str As String = String.Empty
        Dim timeStudyStaff As cTimeStudyStaff = DirectCast(bsTimeStudyStaff.Current, cTimeStudyStaff)

        If Not timeStudyStaff Is Nothing AndAlso (bsTimeStudyActivity.Count > 0 Or timeStudyStaff.ContactNr.HasValue) Then

            newModDate = timeStudyStaff.LocalModifiedDt
            newModUser = timeStudyStaff.ModifiedUserName
            newModDate_str = timeStudyStaff.LocalModifiedDate

        End If
        Dim tempTimeStudy As cTimeStudyActivity
        For irow = 0 To bsTimeStudyActivity.Count - 1
            tempTimeStudy = DirectCast(bsTimeStudyActivity(irow), cTimeStudyActivity)

            If tempTimeStudy.LocalModifiedDt > newModDate Then
                newModDate = tempTimeStudy.LocalModifiedDt
                newModUser = tempTimeStudy.ModifiedUserName
                newModDate_str = tempTimeStudy.LocalModifiedDate

            End If
        Next irow
        lblmodifiedDate.Text = newModDate_str
        lblModifiedUser.Text = newModUser

    End Sub

#End Region

#Region "Validation"


#End Region

#Region "button_actions"

    ''' <summary>
    ''' Focus moves off the grid before the row being edited is validated. A new row is added only
    ''' when that row is valid; the cursor then goes to the new row's activity cell and opens its
    ''' editor.
    ''' </summary>
    Private Sub btnAddRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddRow.Click
        SetFocus()
        If Not bsTimeStudyActivity Is Nothing AndAlso grdTimeStudyActivitiesGrid.RowEditing > -1 Then
            grdTimeStudyActivitiesGrid.RowValid = _presenter.Validate(CurrentTimeStudyActivity)
        End If
        If grdTimeStudyActivitiesGrid.RowValid Then
            bsTimeStudyActivity.AddNew()
            ValidateUI()
            If grdTimeStudyActivitiesGrid.Rows.Count >= 0 Then
                grdTimeStudyActivitiesGrid.CurrentCell = grdTimeStudyActivitiesGrid("colActivity", grdTimeStudyActivitiesGrid.RowCount - 1)
            Else
                grdTimeStudyActivitiesGrid.CurrentCell = grdTimeStudyActivitiesGrid("colActivity", grdTimeStudyActivitiesGrid.CurrentCell.RowIndex)

            End If
            grdTimeStudyActivitiesGrid.BeginEdit(True)

        End If

    End Sub

    ''' <summary>
    ''' The activity goes into the deleted list before leaving the active list, so it stays tracked
    ''' for removal. Refreshing the CurrencyManager redraws the grid, and validation then runs on
    ''' the row that becomes current.
    ''' </summary>
    Private Sub btnRemoveRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveRow.Click

        If grdTimeStudyActivitiesGrid.RowCount > 0 AndAlso _presenter.GetDeleteConfirmation("Time Study Entry") Then

            If Not CurrentTimeStudyActivity Is Nothing Then
                CurrentTimeStudyStaff.cTimeStudyActivityDeletedList.Add(CurrentTimeStudyActivity)
                CurrentTimeStudyStaff.cTimeStudyActivityList.Remove(CurrentTimeStudyActivity)


                bsTimeStudyActivity.CurrencyManager.Refresh()

                CalculateCategoryTotals()
                ValidateUI()
                _presenter.ClearMessages()
                NavigatorControl.EnableNavigation = _presenter.Validate(CurrentTimeStudyActivity)
            End If

            SetFocus()
        End If
    End Sub

    ''' <summary>
    ''' A user-committed staff change resets everything below it: first clinic, that clinic's
    ''' periods, the person's activity types, today's period, dates, totals, today's date and the
    ''' modification labels.
    ''' </summary>
    Private Sub cboStaffPerson_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboStaffPerson.SelectionChangeCommitted
        If _dataBind = True Then
            LoadLocalAgencyClinic()
            If cboLocalAgency.Items.Count > 0 Then
                cboLocalAgency.SelectedIndex = 0
            End If
            LoadTimeStudy()

            bsActivity.Clear()
            bsActivity.DataSource = _presenter.FilteredTimeStudyActivityType(DirectCast(cboStaffPerson.SelectedValue, Guid))
            bsActivity.ResetBindings(False)
            SetCurrentTimePeriod()
            LoadTimeStudyDates()

            CalculateCategoryTotals()
            SetCurrentDate()
            PopulateModDateAndUser()
        End If
    End Sub


    ''' <summary>
    ''' An empty clinic ID is ignored. Otherwise the first period is chosen, and
    ''' SetCurrentTimePeriod then replaces it with the period that covers today, if there is one.
    ''' </summary>
    Private Sub cboLocalAgency_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLocalAgency.SelectionChangeCommitted

        Dim _cln_id As Guid
        _cln_id = DirectCast(cboLocalAgency.SelectedValue, Guid)
        If _cln_id <> System.Guid.Empty Then
            LoadTimeStudy()
            If bsTimeStudy.List.Count > 0 Then
                cboTimeStudyPeriod.SelectedIndex = 0
                SetCurrentTimePeriod()
                LoadTimeStudyDates()
                CalculateCategoryTotals()
                SetCurrentDate()
                PopulateModDateAndUser()
            End If
        End If

    End Sub

    ''' <summary>
    ''' A new period needs a new date list, totals for the date that becomes current, and a jump to
    ''' today's date.
    ''' </summary>
    Private Sub cboTimeStudyPeriod_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTimeStudyPeriod.SelectionChangeCommitted
        LoadTimeStudyDates()
        CalculateCategoryTotals()
        SetCurrentDate()
    End Sub

    Private Sub grdTimeStudyActivitiesGrid_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdTimeStudyActivitiesGrid.CellEndEdit
        If e.ColumnIndex = colActivity.Index Then
        End If

    End Sub

    ''' <summary>
    ''' The activity column shows the long description of the activity type as a tooltip.
    ''' </summary>
    Private Sub grdTimeStudyActivitiesGrid_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles grdTimeStudyActivitiesGrid.CellFormatting
        If e.ColumnIndex = colActivity.Index AndAlso Not bsTimeStudyActivity Is Nothing Then
            If Not e.Value Is Nothing AndAlso Not e.Value.Equals(String.Empty) Then
                ' The row index is looked up in the activity source's list because the grid rows
                ' are bound to it.
                If Not bsTimeStudyActivity.DataSource Is Nothing AndAlso Not bsTimeStudyActivity.List(e.RowIndex) Is Nothing Then
                    Dim cell As DataGridViewCell = grdTimeStudyActivitiesGrid.Rows(e.RowIndex).Cells(e.ColumnIndex)
                    cell.ToolTipText = _presenter.GetLongDescription(DirectCast(bsTimeStudyActivity.List(e.RowIndex), cTimeStudyActivity).TSAT_ID, DirectCast(cboStaffPerson.SelectedValue, Guid))

                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' The current cell gets the long description of the current activity's type for the selected
    ''' staff person.
    ''' </summary>
    Private Sub grdTimeStudyActivitiesGrid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdTimeStudyActivitiesGrid.Click
        If grdTimeStudyActivitiesGrid.RowCount > 0 Then
            grdTimeStudyActivitiesGrid.CurrentCell.ToolTipText = _presenter.GetLongDescription(DirectCast(bsTimeStudyActivity.Current, cTimeStudyActivity).TSAT_ID, DirectCast(cboStaffPerson.SelectedValue, Guid))

        End If

    End Sub

    ''' <summary>
    ''' Revalidates the row once setup is complete. For the activity column, the editor combo gets
    ''' the filtered types and has the cell's current type selected; if that type is not found, for
    ''' example a new row with no type yet, it falls back to the first entry. The deadline label is
    ''' then rebound.
    ''' </summary>
    Private Sub grdTimeStudyActivitiesGrid_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles grdTimeStudyActivitiesGrid.EditingControlShowing

        If _dataBind = True Then
            Dim bvalidation As Boolean = _presenter.Validate(CurrentTimeStudyActivity)
            grdTimeStudyActivitiesGrid.RowValid = bvalidation
            NavigatorControl.EnableNavigation = bvalidation
        End If

        Dim cbo As ComboBox
        ' Every column that opens an editor here must supply a ComboBox, or this conversion
        ' throws.
        cbo = CType(grdTimeStudyActivitiesGrid.EditingControl, ComboBox)

        If grdTimeStudyActivitiesGrid.CurrentCell.ColumnIndex = colActivity.Index Then
            Dim tempID As Guid = DirectCast(grdTimeStudyActivitiesGrid.CurrentCell.Value, Guid)

            cbo.DataSource = bsActivity
            Dim thisActivityType As cTimeStudyActivityTypeReadOnly = Nothing
            Dim controlrow As Integer = 0

            For Each tstat As cTimeStudyActivityTypeReadOnly In cbo.Items
                If tstat.ID.Equals(tempID) Then
                    thisActivityType = tstat

                    Exit For
                End If
                controlrow += 1
            Next
            If Not thisActivityType Is Nothing Then

                cbo.SelectedIndex = controlrow
            Else
                cbo.SelectedIndex = 0
            End If

        End If
        lblDeadlineForSubmissionValue.DataBindings.Clear()
        If (Not bsTimeStudy Is Nothing AndAlso bsTimeStudy.Count > 0) Then
            lblDeadlineForSubmissionValue.DataBindings.Add(New WicBinding("Text", bsTimeStudy, "SubmissionDeadlineDt", True, DataSourceUpdateMode.Never, Nothing, "MM/dd/yyyy"))
        End If
    End Sub

    ''' <summary>
    ''' One validation result drives the clinic and period combos, the grid's RowValid flag and
    ''' navigation. The staff combo is re-enabled only if security allowed it at bind time, and any
    ''' failure disables it. The clinic combo also stays off when IsNDT is set.
    ''' </summary>
    Private Sub ValidateUI()
        Dim valid = _presenter.Validate(CurrentTimeStudyActivity)


        cboLocalAgency.Enabled = valid AndAlso Not _presenter.IsNDT
        cboTimeStudyPeriod.Enabled = valid
        grdTimeStudyActivitiesGrid.RowValid = valid
        If _cboUserSecurityEnabledStatus Then
            cboStaffPerson.Enabled = valid
        End If
        If Not valid Then
            cboStaffPerson.Enabled = False
        End If
        baseNavigatorUserControl.EnableNavigation = valid

    End Sub

#End Region

    Private Sub oncomboxselected(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim clnid As Guid = DirectCast(sender.selectedValue, Guid)
    End Sub

    ''' <summary>
    ''' Moving to another date refreshes the navigator's current item, the access rules, the totals
    ''' and the modification labels for that date.
    ''' </summary>
    Private Sub bsTimeStudyStaff_PositionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles bsTimeStudyStaff.PositionChanged
        If _dataBind = True Then
            NavigatorControl.ResetCurrent()
            SetAccess()
            CalculateCategoryTotals()
            PopulateModDateAndUser()

        End If


    End Sub

    ''' <summary>
    ''' Decides whether the grid is editable for the current date. Editing needs the unit's CanEdit
    ''' right, status "A" and a date no later than today. Without the presenter's setAccess, the
    ''' period's submission deadline must also not have passed: with a deadline of the 10th and
    ''' today the 11th, only a setAccess user can still edit. No unit security means no editing, and
    ''' with no periods the grid is left as it is.
    ''' </summary>
    Private Sub SetAccess()

        Dim _canEdit As Boolean = True
        If Not bsTimeStudy Is Nothing AndAlso bsTimeStudy.Count > 0 Then


            Dim _CurrentClinic = _presenter.GetClinics(DirectCast(cboStaffPerson.SelectedItem, cStaffPerson))(cboLocalAgency.SelectedIndex)
            Dim tempUnitAccess = _presenter.Setsecurity("Time Study Entry", _CurrentClinic.LA_ID, _CurrentClinic.ID)
            Dim tmpCurrentStaff As cTimeStudyStaff = DirectCast(bsTimeStudyStaff.Current, cTimeStudyStaff)
            If Not tempUnitAccess Is Nothing Then

                If Not tmpCurrentStaff Is Nothing Then
                    If _presenter.setAccess = False Then

                        If Not bsTimeStudy.Current Is Nothing Then
                            Dim _deadline As cTimeStudyReadOnly
                            ' The period is read from bsTimeStudy by the period combo's index,
                            ' because that combo is bound to bsTimeStudy.
                            _deadline = DirectCast(bsTimeStudy(cboTimeStudyPeriod.SelectedIndex), cTimeStudyReadOnly)
                            _canEdit = tempUnitAccess.CanEdit AndAlso tmpCurrentStaff.Status = "A" AndAlso _deadline.SubmissionDeadlineDt >= Date.Today AndAlso tmpCurrentStaff.TimeStudyDt.Date <= Date.Today
                        End If
                    ElseIf _presenter.setAccess = True Then
                        Dim _deadline As cTimeStudyReadOnly
                        _deadline = DirectCast(bsTimeStudy(cboTimeStudyPeriod.SelectedIndex), cTimeStudyReadOnly)
                        _canEdit = tempUnitAccess.CanEdit AndAlso tmpCurrentStaff.Status = "A" AndAlso tmpCurrentStaff.TimeStudyDt.Date <= Date.Today
                    End If
                End If
            Else
                _canEdit = False

            End If
            grdTimeStudyActivitiesGrid.Enabled = _canEdit
            MyBase.SetSecurity()
        End If

    End Sub
End Class
