Namespace Infrastructure.Interface.BusinessEntities

    ''' <summary>
    ''' A bindable list of entities that finds items by the values of their properties.
    ''' </summary>
    Public Class ClientList(Of T)
        Inherits BindingList(Of T)

        ''' <summary>
        ''' The items whose named properties all equal the values in fields.
        ''' </summary>
        Public Function FindIntheList(ByVal fields As Hashtable) As ClientList(Of T)
            Dim found As New ClientList(Of T)
            FindIntheList(fields, found)
            Return found
        End Function

        ''' <summary>
        ''' Fills into with the matching items in place of what it held.
        ''' </summary>
        Public Sub FindIntheList(ByVal fields As Hashtable, ByVal into As ClientList(Of T))
            Dim found As List(Of T) = Me.Where(Function(x) Matches(x, fields)).ToList()
            into.Clear()
            For Each item As T In found
                into.Add(item)
            Next
        End Sub

        Public Function FindFirstInTheList(ByVal fields As Hashtable) As T
            Return Me.FirstOrDefault(Function(x) Matches(x, fields))
        End Function

        Public Sub FindFirstInTheList(ByVal fields As Hashtable, ByRef item As T)
            item = FindFirstInTheList(fields)
        End Sub

        ''' <summary>
        ''' An item stands in the list once: adding one that the list holds leaves it as it is, so
        ''' a new item that an AddingNew handler has already put in is not added again.
        ''' </summary>
        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As T)
            If Not Contains(item) Then MyBase.InsertItem(index, item)
        End Sub

        Public Sub SortList(ByVal propertyName As String, ByVal direction As ListSortDirection)
            Dim prop As PropertyDescriptor = TypeDescriptor.GetProperties(GetType(T))(propertyName)
            Dim sorted As List(Of T) = Me.OrderBy(Function(x) prop.GetValue(x)).ToList()
            If direction = ListSortDirection.Descending Then sorted.Reverse()
            For index As Integer = 0 To sorted.Count - 1
                Items(index) = sorted(index)
            Next
            ResetBindings()
        End Sub

        Private Shared Function Matches(ByVal item As T, ByVal fields As Hashtable) As Boolean
            For Each field As DictionaryEntry In fields
                If Not Object.Equals(GetType(T).GetProperty(CStr(field.Key)).GetValue(item, Nothing), field.Value) Then Return False
            Next
            Return True
        End Function
    End Class

    ''' <summary>
    ''' Base of the editable entities: their key, state and audit fields. A change made through
    ''' SetField marks the entity changed and tells its bindings.
    ''' </summary>
    Public MustInherit Class cEntityBase
        Implements INotifyPropertyChanged

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Public Property ID As Guid
        Public Property IsNew As Boolean
        Public Property IsChanged As Boolean
        Public Property InsertStfpID As Guid
        Public Property InsertDt As Date
        Public Property ModifyStfpID As Nullable(Of Guid)
        Public Property ModifyDt As Nullable(Of Date)
        Public Property ModifiedUserName As String = String.Empty

        Public ReadOnly Property LocalModifiedDt As Date
            Get
                Return If(ModifyDt.HasValue, ModifyDt.Value.ToLocalTime(), Date.MinValue)
            End Get
        End Property

        Public ReadOnly Property LocalModifiedDate As String
            Get
                Return If(ModifyDt.HasValue, LocalModifiedDt.ToString("MM/dd/yyyy hh:mm tt"), String.Empty)
            End Get
        End Property

        Protected Sub SetField(Of TValue)(ByRef field As TValue, ByVal value As TValue, ByVal propertyName As String)
            If Object.Equals(field, value) Then Return
            field = value
            IsChanged = True
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

End Namespace
