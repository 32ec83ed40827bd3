Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Library
Imports TALMEBEX.Services.Operations.BusinessObjects
Imports TALMEBEX.TimeStudyEntry.EntityTranslators
Imports TALMEBEX.TimeStudyEntry.Interface.BusinessEntities

''' <summary>
''' The module's own rules: the entities' validation, what counts as a change, the translators.
''' </summary>
Public Class ModuleTests

    Private Shared Function ErrorNumbers(Of T)(ByVal entity As T) As IEnumerable(Of String)
        Return Validation.Validate(entity).Cast(Of WICValidationResult)().Select(Function(r) r.Message).ToList()
    End Function

    <Fact>
    Public Sub EachRuleGivesItsOwnErrorNumber()
        ' An activity built from only a guid fails exactly two rules, reported in this order;
        ' after the type id and a minute count are set it passes, so each of those numbers belongs
        ' to one of these two fields.
        Dim activity As New cTimeStudyActivity(Guid.NewGuid())
        Assert.Equal({"9042", "9043"}, ErrorNumbers(activity))
        activity.TSAT_ID = Guid.NewGuid()
        activity.MinuteNr = 15
        Assert.Empty(ErrorNumbers(activity))
        ' 24.25 hours is just over a full day, and that alone produces a third, separate number.
        activity.TotalHours = 24.25
        Assert.Equal({"9044"}, ErrorNumbers(activity))
        ' For a staff day a negative contact count fails while zero passes, so zero is the lowest
        ' value the rule accepts.
        Assert.Equal({"9045"}, ErrorNumbers(New cTimeStudyStaff With {.ContactNr = -1}))
        Assert.Empty(ErrorNumbers(New cTimeStudyStaff With {.ContactNr = 0}))
    End Sub

    <Fact>
    Public Sub CheckForModifiedSeesChangedDaysAndNewChangedOrDeletedActivities()
        ' The first day is built empty and the second through the full constructor; neither
        ' reports a change at the start, so objects made either way begin unchanged.
        Dim dataset As New cTimeStudyStaffDatasetEntity
        Dim day As New cTimeStudyStaff
        Dim activity As New cTimeStudyActivity
        day.cTimeStudyActivityList.Add(activity)
        dataset.cTimeStudyStaffList.Add(day)
        dataset.cTimeStudyStaffList.Add(New cTimeStudyStaff(Guid.NewGuid(), Guid.NewGuid(), Guid.NewGuid(), Date.Today, "A"))
        Assert.False(dataset.CheckForModified)
        ' Setting a field marks the activity changed; IsChanged is then cleared so that only the
        ' next step can cause a change.
        activity.HourNr = 1
        Assert.True(dataset.CheckForModified)
        activity.IsChanged = False
        ' An added activity counts as a change even though none of its fields were set.
        day.cTimeStudyActivityList.Add(New cTimeStudyActivity(day.ID))
        Assert.True(dataset.CheckForModified)
        ' The added activity is removed and the first one is listed as deleted; a change is still
        ' reported, so the deleted list is checked as well.
        day.cTimeStudyActivityList.RemoveAt(1)
        day.cTimeStudyActivityDeletedList.Add(activity)
        Assert.True(dataset.CheckForModified)
        day.cTimeStudyActivityDeletedList.Clear()
        ' With both activity lists unchanged again, editing a field of the day itself is enough.
        day.ContactNr = 2
        Assert.True(dataset.CheckForModified)
    End Sub

    <Fact>
    Public Sub TranslatorsCarryTheDatasetBothWaysAsThePresenterRegistersThem()
        ' current is the user saving now, modifier is the user who last stored the data, and
        ' session is the id the dataset translator puts on outgoing contracts.
        Dim current As Guid = Guid.NewGuid()
        Dim modifier As Guid = Guid.NewGuid()
        Dim session As Guid = Guid.NewGuid()
        Dim names As New Dictionary(Of Guid, String) From {{modifier, "mgarcia"}}
        Dim service As New EntityTranslatorService
        service.RegisterEntityTranslator(New TimeStudyActivityTranslator(current, names))
        service.RegisterEntityTranslator(New TimeStudyStaffTranslator(current, names))
        service.RegisterEntityTranslator(New TimeStudyStaffDatasetTranslator(session))
        ' The stored day has contact count 3 and two activities with hours 1 and 2, both last
        ' modified by modifier.
        Dim stored As New TimeStudyStaffEntity With {.ID = Guid.NewGuid(), .TimeStudyDt = Date.Today, .ContactNr = 3, .ModifyStfpID = modifier, .ModifyDt = Date.UtcNow}
        For hours As Byte = 1 To 2
            stored.TimeStudyActivityList.Add(New TimeStudyActivityEntity With {.ID = Guid.NewGuid(), .TSS_ID = stored.ID, .TSAT_ID = Guid.NewGuid(), .HourNr = hours, .ModifyStfpID = modifier})
        Next
        Dim contract As New TimeStudyStaffDatasetEntity
        contract.TimeStudyStaffList.Add(stored)

        ' Inbound, the name table turns ModifyStfpID into a user name, the Date becomes a
        ' DateTimeOffset at local midnight, the activity order is kept (index 1 has HourNr 2), and
        ' the result is not reported as modified.
        Dim dataset As cTimeStudyStaffDatasetEntity = service.Translate(Of cTimeStudyStaffDatasetEntity)(contract)
        Dim day As cTimeStudyStaff = dataset.cTimeStudyStaffList.Single()
        Assert.Equal("mgarcia", day.ModifiedUserName)
        Assert.Equal(New DateTimeOffset(Date.Today), day.TimeStudyDt)
        Assert.Equal(2, day.cTimeStudyActivityList(1).HourNr)
        Assert.False(dataset.CheckForModified)

        ' The first activity moves to the deleted list; on the way back it travels in
        ' TimeStudyActivityDeletedList and the second in TimeStudyActivityList, matched by id,
        ' while the unchanged day keeps the stored modifier.
        day.cTimeStudyActivityDeletedList.Add(day.cTimeStudyActivityList(0))
        day.cTimeStudyActivityList.RemoveAt(0)
        Dim back As TimeStudyStaffDatasetEntity = service.Translate(Of TimeStudyStaffDatasetEntity)(dataset)
        Dim sent As TimeStudyStaffEntity = back.TimeStudyStaffList.Single()
        Assert.Equal(session, back.SessionID)
        Assert.Equal(modifier, sent.ModifyStfpID)
        Assert.Equal(stored.TimeStudyActivityList(0).ID, sent.TimeStudyActivityDeletedList.Single().ID)
        Assert.Equal(stored.TimeStudyActivityList(1).ID, sent.TimeStudyActivityList.Single().ID)

        ' Once a field of the day changes, the outgoing day carries the new value and the current
        ' user as its modifier.
        day.ContactNr = 5
        sent = service.Translate(Of TimeStudyStaffDatasetEntity)(dataset).TimeStudyStaffList.Single()
        Assert.Equal(5, sent.ContactNr)
        Assert.Equal(current, sent.ModifyStfpID)
    End Sub

End Class
