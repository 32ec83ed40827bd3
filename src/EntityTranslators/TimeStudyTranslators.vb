Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Services.Operations.BusinessObjects
Imports TALMEBEX.TimeStudyEntry.Interface.BusinessEntities

Namespace EntityTranslators

    ''' <summary>
    ''' A translator of a stored row that carries its audit fields both ways: going out, new and
    ''' changed rows are stamped with the current staff ID and time; coming in, the modifying staff
    ''' ID gives the user name.
    ''' </summary>
    Public MustInherit Class AuditedEntityTranslator(Of TBusinessEntity As cEntityBase, TServiceEntity As BusinessObjectBase)
        Inherits EntityMapperTranslator(Of TBusinessEntity, TServiceEntity)
        ''' <summary>
        ''' The staff ID that CopyOut stamps into the insert and modify fields of outgoing new and
        ''' changed rows.
        ''' </summary>
        Private ReadOnly _stfpId As Guid
        ''' <summary>
        ''' Read only by CopyIn; a staff ID that is missing from it leaves ModifiedUserName
        ''' unchanged.
        ''' </summary>
        Private ReadOnly _userNames As Dictionary(Of Guid, String)

        Protected Sub New(ByVal stfpId As Guid, ByVal userNames As Dictionary(Of Guid, String))
            _stfpId = stfpId
            _userNames = userNames
        End Sub

        ''' <summary>
        ''' Copies the stored audit values first and then overwrites them. A new row gets _stfpId
        ''' and the current time in both insert and modify. A changed existing row gets them only in
        ''' modify and keeps its insert values. An unchanged row goes out exactly as loaded.
        ''' </summary>
        Protected Sub CopyOut(ByVal value As TBusinessEntity, ByVal entity As TServiceEntity)
            entity.ID = value.ID
            entity.InsertStfpID = value.InsertStfpID
            entity.InsertDt = value.InsertDt
            entity.ModifyStfpID = value.ModifyStfpID
            entity.ModifyDt = value.ModifyDt
            If value.IsNew Then
                entity.InsertStfpID = _stfpId
                ' Times are stamped in UTC. The two UtcNow reads are separate calls, so InsertDt
                ' and ModifyDt of a new row can differ by a few ticks.
                entity.InsertDt = Date.UtcNow
            End If
            If value.IsNew OrElse value.IsChanged Then
                entity.ModifyStfpID = _stfpId
                entity.ModifyDt = Date.UtcNow
            End If
        End Sub

        ''' <summary>
        ''' Callers run this after the object initializer has set the other fields. The final flag
        ''' reset therefore leaves a loaded row as neither new nor changed, whatever those setters
        ''' did.
        ''' </summary>
        Protected Sub CopyIn(ByVal entity As TServiceEntity, ByVal value As TBusinessEntity)
            value.ID = entity.ID
            value.InsertStfpID = entity.InsertStfpID
            value.InsertDt = entity.InsertDt
            value.ModifyStfpID = entity.ModifyStfpID
            value.ModifyDt = entity.ModifyDt
            ' ModifyStfpID is nullable. The HasValue and ContainsKey checks avoid an
            ' InvalidOperationException on Value and a KeyNotFoundException on the lookup.
            If entity.ModifyStfpID.HasValue AndAlso _userNames.ContainsKey(entity.ModifyStfpID.Value) Then
                value.ModifiedUserName = _userNames(entity.ModifyStfpID.Value)
            End If
            value.IsNew = False
            value.IsChanged = False
        End Sub
    End Class

    Public Class TimeStudyActivityTranslator
        Inherits AuditedEntityTranslator(Of cTimeStudyActivity, TimeStudyActivityEntity)

        Public Sub New(ByVal stfpId As Guid, ByVal userNames As Dictionary(Of Guid, String))
            MyBase.New(stfpId, userNames)
        End Sub

        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cTimeStudyActivity) As TimeStudyActivityEntity
            Dim entity As New TimeStudyActivityEntity With {.TSS_ID = value.TSS_ID, .TSAT_ID = value.TSAT_ID, .HourNr = value.HourNr, .MinuteNr = value.MinuteNr}
            ' Called after the type and time fields are set, so the audit fields are added on top
            ' of a fully filled entity.
            CopyOut(value, entity)
            Return entity
        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As TimeStudyActivityEntity) As cTimeStudyActivity
            Dim activity As New cTimeStudyActivity With {.TSS_ID = value.TSS_ID, .TSAT_ID = value.TSAT_ID, .HourNr = value.HourNr, .MinuteNr = value.MinuteNr}
            CopyIn(value, activity)
            Return activity
        End Function
    End Class

    ''' <summary>
    ''' A day with its activities, which go through the translator service; its deleted
    ''' activities go out so that the service removes them.
    ''' </summary>
    Public Class TimeStudyStaffTranslator
        Inherits AuditedEntityTranslator(Of cTimeStudyStaff, TimeStudyStaffEntity)

        Public Sub New(ByVal stfpId As Guid, ByVal userNames As Dictionary(Of Guid, String))
            MyBase.New(stfpId, userNames)
        End Sub

        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cTimeStudyStaff) As TimeStudyStaffEntity
            ' DateTimeOffset.Date keeps only the calendar date, so the stored day loses its time
            ' and offset.
            Dim entity As New TimeStudyStaffEntity With {.TS_ID = value.TS_ID, .Stfp_ID = value.Stfp_ID, .Cln_ID = value.Cln_ID, .TimeStudyDt = value.TimeStudyDt.Date, .ContactNr = value.ContactNr}
            CopyOut(value, entity)
            ' Each activity goes through service.Translate rather than being copied here, so it is
            ' translated and stamped on its own terms.
            entity.TimeStudyActivityList.AddRange(value.cTimeStudyActivityList.Select(Function(activity) service.Translate(Of TimeStudyActivityEntity)(activity)))
            ' Deleted activities go out too, translated the same way as the live ones; they carry
            ' whatever audit stamps their own flags call for.
            entity.TimeStudyActivityDeletedList.AddRange(value.cTimeStudyActivityDeletedList.Select(Function(activity) service.Translate(Of TimeStudyActivityEntity)(activity)))
            Return entity
        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As TimeStudyStaffEntity) As cTimeStudyStaff
            ' New DateTimeOffset(Date) takes its offset from the date's Kind; an unspecified or
            ' local date gets the machine's local offset.
            Dim day As New cTimeStudyStaff With {.TS_ID = value.TS_ID, .Stfp_ID = value.Stfp_ID, .Cln_ID = value.Cln_ID, .TimeStudyDt = New DateTimeOffset(value.TimeStudyDt.Date), .ContactNr = value.ContactNr}
            ' Only the live activities are loaded. The deleted list starts empty, so only
            ' deletions made after loading count as changes.
            For Each activity As TimeStudyActivityEntity In value.TimeStudyActivityList
                day.cTimeStudyActivityList.Add(service.Translate(Of cTimeStudyActivity)(activity))
            Next
            ' Clears only the day's own flags; each activity's state comes from its own
            ' translation above.
            CopyIn(value, day)
            Return day
        End Function
    End Class

    Public Class TimeStudyStaffDatasetTranslator
        Inherits EntityMapperTranslator(Of cTimeStudyStaffDatasetEntity, TimeStudyStaffDatasetEntity)
        Private ReadOnly _sessionId As Guid

        Public Sub New(ByVal sessionId As Guid)
            _sessionId = sessionId
        End Sub

        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cTimeStudyStaffDatasetEntity) As TimeStudyStaffDatasetEntity
            ' The session ID is stamped only on the way out; ServiceToBusiness does not read it
            ' back.
            Dim entity As New TimeStudyStaffDatasetEntity With {.SessionID = _sessionId}
            ' Only cTimeStudyStaffList is sent; cFilteredTimeStudyStaffList never goes out.
            entity.TimeStudyStaffList.AddRange(value.cTimeStudyStaffList.Select(Function(day) service.Translate(Of TimeStudyStaffEntity)(day)))
            Return entity
        End Function

        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As TimeStudyStaffDatasetEntity) As cTimeStudyStaffDatasetEntity
            Dim dataset As New cTimeStudyStaffDatasetEntity
            For Each day As TimeStudyStaffEntity In value.TimeStudyStaffList
                ' Fills only the full list of days, so cFilteredTimeStudyStaffList of a loaded
                ' dataset is empty.
                dataset.cTimeStudyStaffList.Add(service.Translate(Of cTimeStudyStaff)(day))
            Next
            Return dataset
        End Function
    End Class

End Namespace
