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

End Class
