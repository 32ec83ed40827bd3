Imports TALMEBEX.Host

''' <summary>
''' What a user does on the screen, through the view and presenter as the stand-in shell joins them.
''' </summary>
Public Class ScreenTests

    <Fact>
    Public Sub OpeningShowsTodayReadOnlyWithSaveTask()
        ' With the default data the shell is ready and has the save item, and the pickers open on
        ' the presenter's user, the first of two clinics and today. The navigator lists 62 days,
        ' the deadline reads today plus 61 days, and the grid and contact box stay read-only until
        ' Edit.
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
                ' A day's total is shown as hours, two-digit minutes and decimal hours in
                ' parentheses, so an empty day reads 0 hr 00 min (0.00).
                Assert.Equal("0 hr 00  min  ( 0.00 )", h.Label("lblTotalHoursForDayValue"))
            End Sub)
        ' The second run lowers the first permission's view level to read-only; the screen still
        ' opens ready, but the staff list stays empty.
        Harness.Run(
            Sub(h)
                Assert.Equal("Ready", h.Shell.StatusText.Text)
                Assert.Equal(0, h.Ctl(Of ComboBox)("cboStaffPerson").Items.Count)
            End Sub,
            Sub(data) data.Permissions(0).ViewLevel = Infrastructure.Interface.Level.ReadOnly)
    End Sub

    <Fact>
    Public Sub FilteringByStaffPersonLoadsTheirClinicsTypesAndDays()
        Harness.Run(
            Sub(h)
                Dim staff As ComboBox = h.Ctl(Of ComboBox)("cboStaffPerson")
                Assert.True(staff.Enabled)
                ' With supervisor permissions the staff picker is enabled and lists three users in
                ' this order.
                Assert.Equal({"jsmith", "mgarcia", "tlee"}, staff.Items.Cast(Of Object)().Select(Function(p) staff.GetItemText(p)))
                ' A different day and a current cell on the second row are set first, to show that
                ' choosing another person resets both: the clinic goes back to the first of two
                ' and the navigator to today.
                h.GoToDay(-15)
                h.Grid().CurrentCell = h.Grid()("colActivity", 1)
                Harness.Choose(staff, "mgarcia")
                Assert.Equal("01 - 01 - Main Street Clinic", h.Ctl(Of ComboBox)("cboLocalAgency").Text)
                Assert.Equal(2, h.Ctl(Of ComboBox)("cboLocalAgency").Items.Count)
                Assert.Equal(Date.Today.ToString("MM/dd/yyyy dddd"), h.View.NavigatorControl.cboNavigator.Text)
                h.GoToDay(-15)
                ' That person's day 15 days back holds 8 hours of client services.
                Assert.Equal("8 hr 00  min  ( 8.00 )", h.Label("lblClientServicesValue"))
                ' The third person loads a different clinic, three activity types in the view's
                ' binding source, and the period at index 2 of the data, and again opens on today.
                Harness.Choose(staff, "tlee")
                Assert.Equal("02 - 01 - Harbor Clinic", h.Ctl(Of ComboBox)("cboLocalAgency").Text)
                Assert.Equal(3, Harness.Member(Of BindingSource)(h.View, "bsActivity").Count)
                Assert.Equal(h.Services.Data.TimeStudies(2).TimeStudyPeriod, h.Ctl(Of ComboBox)("cboTimeStudyPeriod").Text)
                Assert.Equal(Date.Today.ToString("MM/dd/yyyy dddd"), h.View.NavigatorControl.cboNavigator.Text)
            End Sub)
        ' When no permission's view name ends in Supervisor, the staff picker is disabled.
        Harness.Run(Sub(h) Assert.False(h.Ctl(Of ComboBox)("cboStaffPerson").Enabled),
                    Sub(data) data.Permissions.RemoveAll(Function(p) p.ViewName.EndsWith("Supervisor")))
    End Sub

    <Fact>
    Public Sub FilteringByClinicLoadsItsPeriodsUnlessLockedByNDT()
        Harness.Run(
            Sub(h)
                ' The second clinic has one period, and its day 13 days back totals 4 hours.
                Harness.Choose(h.Ctl(Of ComboBox)("cboLocalAgency"), "02 - 01 - Harbor Clinic")
                Assert.Equal(1, h.Ctl(Of ComboBox)("cboTimeStudyPeriod").Items.Count)
                h.GoToDay(-13)
                Assert.Equal("4 hr 00  min  ( 4.00 )", h.Label("lblTotalHoursForDayValue"))
            End Sub)
        ' With ConnectedNDT set, the clinic picker is disabled.
        Harness.Run(Sub(h) Assert.False(h.Ctl(Of ComboBox)("cboLocalAgency").Enabled), Sub(data) data.ConnectedNDT = True)
    End Sub

    ''' <summary>
    ''' The past period's deadline has passed: only a supervisor may still edit its days.
    ''' </summary>
    <Fact>
    Public Sub FilteringByPeriodLoadsItsDaysEditableAfterTheDeadlineOnlyBySupervisors()
        ' Selects the period at index 1 and then the day four days after its start, using the
        ' navigator's date-and-weekday text as the key.
        Dim pastPeriod As Action(Of Harness) =
            Sub(h)
                Harness.Choose(h.Ctl(Of ComboBox)("cboTimeStudyPeriod"), h.Services.Data.TimeStudies(1).TimeStudyPeriod)
                Harness.Choose(h.View.NavigatorControl.cboNavigator, h.Services.Data.TimeStudies(1).StartDt.AddDays(4).ToString("MM/dd/yyyy dddd"))
            End Sub
        Harness.Run(
            Sub(h)
                pastPeriod(h)
                ' That period lists 31 days, and with supervisor permissions its grid stays
                ' enabled.
                Assert.Equal(31, h.View.NavigatorControl.cboNavigator.Items.Count)
                Assert.Equal("7 hr 30  min  ( 7.50 )", h.Label("lblAdministrationValue"))
                Assert.True(h.Grid().Enabled)
            End Sub)
        Harness.Run(
            Sub(h)
                pastPeriod(h)
                ' Without supervisor permissions the same day leaves the grid disabled.
                Assert.False(h.Grid().Enabled)
            End Sub,
            Sub(data) data.Permissions.RemoveAll(Function(p) p.ViewName.EndsWith("Supervisor")))
    End Sub

    <Fact>
    Public Sub NavigatingShowsTheDayWithItsTotalsAccessAndLastChange()
        Harness.Run(
            Sub(h)
                ' Fifteen days back holds two rows: 2.00 hours of administration plus 3.50 of
                ' nutrition education give 5.50, shown as 5 hr 30 min, along with the modifier's
                ' name and a non-empty date.
                h.GoToDay(-15)
                Assert.Equal(2, h.Grid().Rows.Count)
                Assert.Equal("2 hr 00  min  ( 2.00 )", h.Label("lblAdministrationValue"))
                Assert.Equal("3 hr 30  min  ( 3.50 )", h.Label("lblNutritionEducationValue"))
                Assert.Equal("5 hr 30  min  ( 5.50 )", h.Label("lblTotalHoursForDayValue"))
                Assert.Equal("jsmith", h.Label("lblModifiedUser"))
                Assert.NotEqual("", h.Label("lblmodifiedDate"))
                Assert.True(h.Grid().Enabled)
                ' The key and click handlers are protected, so reflection calls them directly.
                ' After End and then Tab the current cell must still be visible, and Tab leaves it
                ' on row 1.
                Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
                GetType(Control).GetMethod("OnKeyDown", flags).Invoke(h.Grid(), {New KeyEventArgs(Keys.End)})
                Assert.True(h.Grid().CurrentCell.Visible)
                GetType(Control).GetMethod("ProcessDialogKey", flags).Invoke(h.Grid(), {Keys.Tab})
                Assert.True(h.Grid().CurrentCell.Visible)
                Assert.Equal(1, h.Grid().CurrentCell.RowIndex)
                GetType(Control).GetMethod("OnClick", flags).Invoke(h.Grid(), {EventArgs.Empty})
                ' Three days ahead there is no entry, so the grid is empty and disabled.
                h.GoToDay(3)
                Assert.Equal(0, h.Grid().Rows.Count)
                Assert.False(h.Grid().Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub EditingAValidDayUnlocksIt()
        Harness.Run(
            Sub(h)
                ' Edit on a valid day makes the grid and contact box writable, enables Add Row and
                ' shows no messages.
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
                ' Today starts with no rows for this person and clinic. Add Row creates the day in
                ' the presenter's data with one activity and turns navigation off while that row
                ' is incomplete.
                h.ClickEdit()
                h.Click("btnAddRow")
                Assert.Equal(1, h.Grid().Rows.Count)
                Dim today = h.Presenter.Data.cTimeStudyStaffList.Single(Function(d) d.TimeStudyDt.Date = Date.Today AndAlso d.Stfp_ID = h.Services.Data.StfpID AndAlso d.Cln_ID = h.Services.Data.ClinicID)
                Assert.Equal(1, today.cTimeStudyActivityList.Count)
                Assert.False(h.View.NavigatorControl.EnableNavigation)
            End Sub)
    End Sub

    <Fact>
    Public Sub EnteringActivitiesTotalsTheDayAndLocksWhileInvalid()
        Harness.Run(
            Sub(h)
                h.ClickEdit()
                h.Click("btnAddRow")
                ' Each Pick sets a grid cell by its shown text. The activity of 7 hours 30 minutes
                ' fills both its category total and the day total; the cell shows the short name
                ' with the long one as its tooltip, and navigation is allowed again.
                h.Pick(0, "colActivity", "Staff meeting")
                h.Pick(0, "colHours", "7")
                h.Pick(0, "colMinutes", "30")
                Assert.Equal("7 hr 30  min  ( 7.50 )", h.Label("lblAdministrationValue"))
                Assert.Equal("7 hr 30  min  ( 7.50 )", h.Label("lblTotalHoursForDayValue"))
                Dim activity As DataGridViewCell = h.Grid().Rows(0).Cells("colActivity")
                Assert.Equal("Staff meeting", activity.FormattedValue)
                Assert.Equal("Staff meetings and trainings", activity.ToolTipText)
                Assert.True(h.View.NavigatorControl.EnableNavigation)
                ' Moving to the hours cell opens an editor that shows the stored 7.
                h.Grid().CurrentCell = h.Grid()("colHours", 0)
                Assert.Equal("7", h.Grid().EditingControl.Text)
                h.Click("btnAddRow")
                h.Pick(1, "colActivity", "Nutrition class")
                ' A second row of 20 hours brings the day to 27.5 hours, shown with a day part as
                ' 1 Day 3 hr 30 min. A click on the first row leaves row 1 current, the 24-hour
                ' message is listed, and the period picker and navigation are locked.
                h.Pick(1, "colHours", "20")
                Dim otherRow = h.Grid().GetCellDisplayRectangle(h.Grid().Columns("colActivity").Index, 0, False)
                GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(h.Grid(), {New MouseEventArgs(MouseButtons.Left, 1, otherRow.X + 5, otherRow.Y + 5, 0)})
                Assert.Equal(1, h.Grid().CurrentCell.RowIndex)
                Assert.Equal("1 Day 3 hr 30  min  ( 27.50 )", h.Label("lblTotalHoursForDayValue"))
                Assert.Equal({"Total hours for the day cannot be more than 24."}, h.Shell.MessageList.Items.Cast(Of String)())
                Assert.False(h.Ctl(Of ComboBox)("cboTimeStudyPeriod").Enabled)
                Assert.False(h.View.NavigatorControl.EnableNavigation)
            End Sub)
    End Sub

    <Fact>
    Public Sub RemovingARowAsksAndMovesItToTheDeletedList()
        Harness.Run(
            Sub(h)
                ' Remove Row asks first. No keeps both rows; Yes moves one row to the day's
                ' deleted list, and the total falls from 5.50 to the 2.00 that remains.
                h.GoToDay(-15)
                h.ClickEdit()
                Assert.Equal("Delete Confirmation: Are you sure you want to delete this Time Study Entry record?",
                             Harness.Answer(DialogResult.No, Sub() h.Click("btnRemoveRow")))
                Assert.Equal(2, h.Grid().Rows.Count)
                Harness.Answer(DialogResult.Yes, Sub() h.Click("btnRemoveRow"))
                Assert.Equal(1, h.Grid().Rows.Count)
                Assert.Equal(1, h.View.CurrentTimeStudyStaff.cTimeStudyActivityDeletedList.Count)
                Assert.Equal("2 hr 00  min  ( 2.00 )", h.Label("lblTotalHoursForDayValue"))
            End Sub)
    End Sub

    <Fact>
    Public Sub ContactsAreBoundToTheDay()
        Harness.Run(
            Sub(h)
                h.GoToDay(-15)
                ' The box shows the stored 4 and takes two characters. WriteValue pushes the text
                ' into the day: 12 is stored, an empty box leaves ContactNr with no value, and the
                ' data counts as modified.
                Dim contacts As TextBox = h.Ctl(Of TextBox)("txtNonScheduledContacts")
                Assert.Equal("4", contacts.Text)
                Assert.Equal(2, contacts.MaxLength)
                h.ClickEdit()
                contacts.Text = "12"
                contacts.DataBindings(0).WriteValue()
                Assert.Equal(12, h.View.CurrentTimeStudyStaff.ContactNr)
                contacts.Text = ""
                contacts.DataBindings(0).WriteValue()
                Assert.False(h.View.CurrentTimeStudyStaff.ContactNr.HasValue)
                Assert.True(h.Presenter.Data.CheckForModified)
            End Sub)
    End Sub

    <Fact>
    Public Sub SavingIsRefusedWhileInvalidAndOtherwiseStoresTheDay()
        Harness.Run(
            Sub(h)
                ' Saving a blank new row is refused with a message that begins with the activity
                ' rule.
                h.ClickEdit()
                h.Click("btnAddRow")
                Assert.StartsWith("Save Information: Activity is required.",
                                  Harness.Answer(DialogResult.OK, Sub() h.Shell.MenuBar.Items("Save").PerformClick()))
            End Sub)
        Harness.Run(
            Sub(h)
                ' After a row is removed and contacts are set to 7, saving restores the ready
                ' status and read-only mode and clears the modified flag; the file at h.Path then
                ' holds 7 contacts and one activity.
                h.GoToDay(-15)
                h.ClickEdit()
                Harness.Answer(DialogResult.Yes, Sub() h.Click("btnRemoveRow"))
                Dim contacts As TextBox = h.Ctl(Of TextBox)("txtNonScheduledContacts")
                contacts.Text = "7"
                contacts.DataBindings(0).WriteValue()
                h.Shell.MenuBar.Items("Save").PerformClick()
                Assert.Equal("Ready", h.Shell.StatusText.Text)
                Assert.True(contacts.ReadOnly)
                Assert.False(h.Presenter.Data.CheckForModified)
                Dim day = HostData.Load(h.Path).TimeStudyStaff.TimeStudyStaffList.Single(Function(d) d.ID = h.View.CurrentTimeStudyStaff.ID)
                Assert.Equal(7, day.ContactNr)
                Assert.Equal(1, day.TimeStudyActivityList.Count)
                Assert.Equal("2 hr 00  min  ( 2.00 )", h.Label("lblTotalHoursForDayValue"))
            End Sub)
    End Sub

    <Fact>
    Public Sub ClosingWithChangesAsksToSave()
        ' A shared step that leaves an unsaved contact change of 9.
        Dim changeContacts As Action(Of Harness) =
            Sub(h)
                h.GoToDay(-15)
                h.ClickEdit()
                Dim contacts As TextBox = h.Ctl(Of TextBox)("txtNonScheduledContacts")
                contacts.Text = "9"
                contacts.DataBindings(0).WriteValue()
            End Sub
        Harness.Run(
            Sub(h)
                changeContacts(h)
                ' Cancel keeps the screen in the workspace. Yes saves, removes the screen and its
                ' menu items, and the stored data then contains 9.
                Assert.Equal("Save Confirmation: Do you want to save your changes?", Harness.Answer(DialogResult.Cancel, Sub() h.Shell.Close()))
                Assert.Equal(1, h.Shell.Workspace.Controls.Count)
                Harness.Answer(DialogResult.Yes, Sub() h.Shell.Close())
                Assert.Equal(0, h.Shell.Workspace.Controls.Count)
                Assert.Equal(0, h.Shell.MenuBar.Items.Count)
                Assert.Contains(HostData.Load(h.Path).TimeStudyStaff.TimeStudyStaffList, Function(d) d.ContactNr.GetValueOrDefault() = 9)
            End Sub)
        Harness.Run(
            Sub(h)
                changeContacts(h)
                ' No closes the shell without saving, so 9 never reaches the stored data.
                Harness.Answer(DialogResult.No, Sub() h.Shell.Close())
                Assert.True(h.Shell.IsDisposed)
                Assert.DoesNotContain(HostData.Load(h.Path).TimeStudyStaff.TimeStudyStaffList, Function(d) d.ContactNr.GetValueOrDefault() = 9)
            End Sub)
    End Sub

    <Fact>
    Public Sub PresenterAnswersFromTheHostServices()
        Harness.Run(
            Sub(h)
                ' The presenter takes its cost-category codes, unit access, levels, user name,
                ' staff id and session id from the host services.
                Dim presenter As TimeStudyEntry.TimeStudyEntryPresenter = h.Presenter
                Assert.Equal({"AD", "BF", "CS", "NE"}, presenter.CostCategoryCode.cCodeList.Select(Function(c) c.Code))
                Assert.True(presenter.setUnitAccess("Time Study Entry").CanEdit)
                Assert.Equal(Infrastructure.Interface.Level.FullAccess, presenter.GetUpdatelevel("Time Study Entry"))
                Assert.Equal(Infrastructure.Interface.Level.FullAccess, presenter.GetViewLevel("Time Study Entry"))
                Assert.Equal("jsmith", presenter.userName)
                Assert.Equal(h.Services.Data.StfpID, presenter.StfpID)
                Assert.Equal(h.Services.Data.SessionID, presenter.SessionID)
            End Sub)
    End Sub

    <Fact>
    Public Sub StatusAndMessagesAreShownByTheShell()
        Harness.Run(
            Sub(h)
                ' Records each change of the status text so the whole sequence a save produces can
                ' be compared.
                Dim statuses As New List(Of String)
                AddHandler h.Shell.StatusText.TextChanged, Sub() statuses.Add(h.Shell.StatusText.Text)
                Assert.True(h.Shell.MessageList.Visible)
                h.ClickEdit()
                h.Click("btnAddRow")
                ' A blank row raises two messages in this order. Removing the row clears the list,
                ' and saving then shows the saving status followed by ready.
                Assert.Equal({"Activity is required.", "Hours and Minutes must be more than zero."}, h.Shell.MessageList.Items.Cast(Of String)())
                Harness.Answer(DialogResult.Yes, Sub() h.Click("btnRemoveRow"))
                Assert.Empty(h.Shell.MessageList.Items)
                h.Shell.MenuBar.Items("Save").PerformClick()
                Assert.Equal({"Saving Time Study...", "Ready"}, statuses)
            End Sub)
    End Sub

End Class
