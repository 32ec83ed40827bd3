Imports TALMEBEX.Host

''' <summary>
''' One test a job of the screen, through the view and presenter as the stand-in shell joins them.
''' </summary>
Public Class JobTests

    <Fact>
    Public Sub OpeningShowsTodayReadOnlyWithSaveTask()
        Harness.Run(
            Sub(h)
                Assert.Equal("Ready", h.Shell.StatusText.Text)
                Assert.Contains(h.Shell.MenuBar.Items.Cast(Of ToolStripItem)(), Function(item) item.Text = "&Save")
                Assert.Equal("jsmith", h.Ctl(Of ComboBox)("cboStaffPerson").Text)
                Assert.Equal("01 - 01 - Main Street Clinic", h.Ctl(Of ComboBox)("cboLocalAgency").Text)
                Assert.Equal(2, h.Ctl(Of ComboBox)("cboLocalAgency").Items.Count)
                Assert.Equal(Date.Today.ToString("MM/dd/yyyy dddd"), h.View.NavigatorControl.cboNavigator.Text)
                Assert.Equal(62, h.View.NavigatorControl.cboNavigator.Items.Count)
                Assert.Equal(Date.Today.AddDays(61).ToString("MM/dd/yyyy"), h.Label("lblDeadlineForSubmissionValue"))
                Assert.True(h.Grid().ReadOnly)
                Assert.True(h.Ctl(Of TextBox)("txtNonScheduledContacts").ReadOnly)
                Assert.Equal("0 hr 00  min  ( 0.00 )", h.Label("lblTotalHoursForDayValue"))
            End Sub)
    End Sub

    <Fact>
    Public Sub FilteringByStaffPersonLoadsTheirClinicsTypesAndDays()
        Harness.Run(
            Sub(h)
                Dim staff As ComboBox = h.Ctl(Of ComboBox)("cboStaffPerson")
                Assert.True(staff.Enabled)
                Assert.Equal({"jsmith", "mgarcia", "tlee"}, staff.Items.Cast(Of Object)().Select(Function(p) staff.GetItemText(p)))
                Harness.Choose(staff, "mgarcia")
                Assert.Equal(2, h.Ctl(Of ComboBox)("cboLocalAgency").Items.Count)
                h.GoToDay(-15)
                Assert.Equal("8 hr 00  min  ( 8.00 )", h.Label("lblClientServicesValue"))
                Harness.Choose(staff, "tlee")
                Assert.Equal("02 - 01 - Harbor Clinic", h.Ctl(Of ComboBox)("cboLocalAgency").Text)
                Assert.Equal(3, Harness.Member(Of BindingSource)(h.View, "bsActivity").Count)
            End Sub)
        Harness.Run(Sub(h) Assert.False(h.Ctl(Of ComboBox)("cboStaffPerson").Enabled),
                    Sub(data) data.Permissions.RemoveAll(Function(p) p.ViewName.EndsWith("Supervisor")))
    End Sub

    <Fact>
    Public Sub FilteringByClinicLoadsItsPeriodsUnlessLockedByNDT()
        Harness.Run(
            Sub(h)
                Harness.Choose(h.Ctl(Of ComboBox)("cboLocalAgency"), "02 - 01 - Harbor Clinic")
                Assert.Equal(1, h.Ctl(Of ComboBox)("cboTimeStudyPeriod").Items.Count)
                h.GoToDay(-13)
                Assert.Equal("4 hr 00  min  ( 4.00 )", h.Label("lblTotalHoursForDayValue"))
            End Sub)
        Harness.Run(Sub(h) Assert.False(h.Ctl(Of ComboBox)("cboLocalAgency").Enabled), Sub(data) data.ConnectedNDT = True)
    End Sub

    <Fact>
    Public Sub FilteringByPeriodLoadsItsDays()
        Harness.Run(
            Sub(h)
                Harness.Choose(h.Ctl(Of ComboBox)("cboTimeStudyPeriod"), h.Services.Data.TimeStudies(1).TimeStudyPeriod)
                Dim navigator As ComboBox = h.View.NavigatorControl.cboNavigator
                Assert.Equal(31, navigator.Items.Count)
                Assert.Equal(0, navigator.SelectedIndex)
                Harness.Choose(navigator, h.Services.Data.TimeStudies(1).StartDt.AddDays(4).ToString("MM/dd/yyyy dddd"))
                Assert.Equal("7 hr 30  min  ( 7.50 )", h.Label("lblAdministrationValue"))
            End Sub)
    End Sub

    <Fact>
    Public Sub NavigatingShowsTheDayWithItsTotalsAccessAndLastChange()
        Harness.Run(
            Sub(h)
                h.GoToDay(-15)
                Assert.Equal(2, h.Grid().Rows.Count)
                Assert.Equal("2 hr 00  min  ( 2.00 )", h.Label("lblAdministrationValue"))
                Assert.Equal("3 hr 30  min  ( 3.50 )", h.Label("lblNutritionEducationValue"))
                Assert.Equal("5 hr 30  min  ( 5.50 )", h.Label("lblTotalHoursForDayValue"))
                Assert.Equal("jsmith", h.Label("lblModifiedUser"))
                Assert.NotEqual("", h.Label("lblmodifiedDate"))
                Assert.True(h.Grid().Enabled)
                h.GoToDay(3)
                Assert.Equal(0, h.Grid().Rows.Count)
                Assert.False(h.Grid().Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub EditingAValidDayUnlocksIt()
        Harness.Run(
            Sub(h)
                h.GoToDay(-15)
                h.ClickEdit()
                Assert.False(h.Grid().ReadOnly)
                Assert.False(h.Ctl(Of TextBox)("txtNonScheduledContacts").ReadOnly)
                Assert.True(h.Ctl(Of Button)("btnAddRow").Enabled)
                Assert.Empty(h.Shell.MessageList.Items)
            End Sub)
    End Sub

    <Fact>
    Public Sub AddingARowAddsAnActivityAndStopsNavigation()
        Harness.Run(
            Sub(h)
                h.ClickEdit()
                h.Click("btnAddRow")
                Assert.Equal(1, h.Grid().Rows.Count)
                Dim today = h.Presenter.Data.cTimeStudyStaffList.Single(Function(d) d.TimeStudyDt.Date = Date.Today AndAlso d.Stfp_ID = h.Services.Data.StfpID AndAlso d.Cln_ID = h.Services.Data.ClinicID)
                Assert.Equal(1, today.cTimeStudyActivityList.Count)
                Assert.False(h.View.NavigatorControl.EnableNavigation)
            End Sub)
    End Sub

End Class
