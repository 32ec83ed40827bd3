Namespace Infrastructure.Control

    Public Enum AcceptedType
        Character
        Numeric
    End Enum

    Public Class WICComboBox
        Inherits ComboBox
        Public Property AllowNull As Boolean
        Public Property MyActiveList As IList
        Public Property MyList As IList
        Public Property [ReadOnly] As Boolean
        Public Property Type As AcceptedType
    End Class

    ''' <summary>
    ''' A grid whose Add and Remove row buttons are enabled only while it is editable.
    ''' </summary>
    Public Class WICDataGridView
        Inherits DataGridView
        Private _addRowButton, _removeRowButton As Button
        Private _boundItemType As Type
        Private _manager As CurrencyManager
        Private _userMove As Boolean

        ''' <summary>
        ''' The row whose cell edit began last, or -1.
        ''' </summary>
        Public Property RowEditing As Integer = -1
        Public Property RowValid As Boolean = True

        Public Property AddRowButton As Button
            Get
                Return _addRowButton
            End Get
            Set(ByVal value As Button)
                _addRowButton = value
                SetRowButtons()
            End Set
        End Property

        Public Property RemoveRowButton As Button
            Get
                Return _removeRowButton
            End Get
            Set(ByVal value As Button)
                _removeRowButton = value
                SetRowButtons()
            End Set
        End Property

        ''' <summary>
        ''' Binds the columns again when the bound list starts to hold another type of item, as a
        ''' child list does once its parent has a current row; Mono's grid keeps the first binding.
        ''' </summary>
        Protected Overrides Sub OnDataSourceChanged(ByVal e As EventArgs)
            Dim source As IBindingList = TryCast(DataSource, IBindingList)
            If source IsNot Nothing Then
                RemoveHandler source.ListChanged, AddressOf OnSourceListChanged
                AddHandler source.ListChanged, AddressOf OnSourceListChanged
            End If
            _boundItemType = ListBindingHelper.GetListItemType(DataSource, DataMember)
            FollowManager()
            MyBase.OnDataSourceChanged(e)
        End Sub

        Protected Overrides Sub OnBindingContextChanged(ByVal e As EventArgs)
            MyBase.OnBindingContextChanged(e)
            FollowManager()
        End Sub

        ''' <summary>
        ''' Mono's BindingSource tells of a new list's metadata before its reset, and Mono's grid
        ''' then rebuilds its rows on the position its manager held in the old list, which may lie
        ''' past the new one; the manager first brings its position into the list, so the grid's
        ''' current row follows the list.
        ''' </summary>
        Private Sub FollowManager()
            If _manager IsNot Nothing Then RemoveHandler _manager.MetaDataChanged, AddressOf OnManagerMetaDataChanged
            _manager = If(DataSource Is Nothing OrElse BindingContext Is Nothing, Nothing, TryCast(BindingContext(DataSource, DataMember), CurrencyManager))
            If _manager IsNot Nothing Then AddHandler _manager.MetaDataChanged, AddressOf OnManagerMetaDataChanged
        End Sub

        Private Sub OnManagerMetaDataChanged(ByVal sender As Object, ByVal e As EventArgs)
            If _manager.Position >= _manager.Count Then _manager.Refresh()
        End Sub

        Private Sub OnSourceListChanged(ByVal sender As Object, ByVal e As ListChangedEventArgs)
            If e.ListChangedType = ListChangedType.Reset AndAlso ListBindingHelper.GetListItemType(DataSource, DataMember) IsNot _boundItemType Then
                Dim source As Object = DataSource
                DataSource = Nothing
                DataSource = source
            End If
        End Sub

        ''' <summary>
        ''' A combo cell whose column lists the items of a data source shows the display text of
        ''' the item whose value it holds; Mono's grid shows the value.
        ''' </summary>
        Protected Overrides Sub OnCellFormatting(ByVal e As DataGridViewCellFormattingEventArgs)
            MyBase.OnCellFormatting(e)
            Dim column As DataGridViewComboBoxColumn = TryCast(Columns(e.ColumnIndex), DataGridViewComboBoxColumn)
            If column IsNot Nothing AndAlso Lookup(column, column.ValueMember, e.Value, column.DisplayMember, e.Value) Then e.FormattingApplied = True
        End Sub

        ''' <summary>
        ''' Finds the item of the combo column's data source whose fromMember equals value and
        ''' gives its toMember.
        ''' </summary>
        Friend Shared Function Lookup(ByVal column As DataGridViewComboBoxColumn, ByVal fromMember As String, ByVal value As Object, ByVal toMember As String, ByRef found As Object) As Boolean
            If TypeOf column.DataSource IsNot IList OrElse value Is Nothing Then Return False
            For Each item As Object In DirectCast(column.DataSource, IList)
                Dim properties As PropertyDescriptorCollection = TypeDescriptor.GetProperties(item)
                If value.Equals(properties(fromMember).GetValue(item)) Then
                    found = properties(toMember).GetValue(item)
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' Columns do not sort, hidden columns take no share of the fill width, and combo columns
        ''' parse an edited text to the value of its item.
        ''' </summary>
        Public Sub SetGridStyle()
            For Each column As DataGridViewColumn In Columns
                column.SortMode = DataGridViewColumnSortMode.NotSortable
                If Not column.Visible Then column.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                If TypeOf column Is DataGridViewComboBoxColumn Then column.CellTemplate = New WICComboBoxCell
            Next
        End Sub

        Protected Overrides Sub OnReadOnlyChanged(ByVal e As EventArgs)
            MyBase.OnReadOnlyChanged(e)
            SetRowButtons()
        End Sub

        Protected Overrides Sub OnEnabledChanged(ByVal e As EventArgs)
            MyBase.OnEnabledChanged(e)
            SetRowButtons()
        End Sub

        ''' <summary>
        ''' A row that no item backs, as while Mono's grid takes a removed row out, has nothing to
        ''' edit.
        ''' </summary>
        Protected Overrides Sub OnCellBeginEdit(ByVal e As DataGridViewCellCancelEventArgs)
            e.Cancel = DataSource IsNot Nothing AndAlso Rows(e.RowIndex).DataBoundItem Is Nothing
            If e.Cancel Then Return
            RowEditing = e.RowIndex
            MyBase.OnCellBeginEdit(e)
        End Sub

        ''' <summary>
        ''' Mono's grid leaves the old current cell while its rows are being reset, when that
        ''' cell is already gone; there is nothing to leave then.
        ''' </summary>
        Protected Overrides Sub OnCellLeave(ByVal e As DataGridViewCellEventArgs)
            Try
                MyBase.OnCellLeave(e)
            Catch ex As ArgumentOutOfRangeException
            End Try
        End Sub

        ''' <summary>
        ''' End and Ctrl+End go to the last visible column of the row, or of the last row, as does
        ''' Shift with them where no range is selected. Tab and Shift+Tab go to the next or previous
        ''' visible cell, on to the next or previous row; past the grid's last or first cell the
        ''' focus moves on and the cell stays. Mono's grid goes to hidden columns too, and then has
        ''' no current cell.
        ''' </summary>
        Protected Overrides Function ProcessDataGridViewKey(ByVal e As KeyEventArgs) As Boolean
            _userMove = True
            Try
                If (e.KeyCode <> Keys.End AndAlso e.KeyCode <> Keys.Tab) OrElse (e.KeyCode = Keys.End AndAlso e.Shift AndAlso MultiSelect) OrElse CurrentCell Is Nothing Then Return MyBase.ProcessDataGridViewKey(e)
                Dim visibleColumns As List(Of DataGridViewColumn) = Columns.Cast(Of DataGridViewColumn)().Where(Function(column) column.Visible).OrderBy(Function(column) column.DisplayIndex).ToList()
                If e.KeyCode = Keys.End Then
                    CurrentCell = Me(visibleColumns.Last().Index, If(e.Control, Rows.Count - 1, CurrentCell.RowIndex))
                    Return True
                End If
                Dim cellNumber As Integer = CurrentCell.RowIndex * visibleColumns.Count + visibleColumns.IndexOf(CurrentCell.OwningColumn) + If(e.Shift, -1, 1)
                If cellNumber < 0 OrElse cellNumber >= Rows.Count * visibleColumns.Count Then Return False
                CurrentCell = Me(visibleColumns(cellNumber Mod visibleColumns.Count).Index, cellNumber \ visibleColumns.Count)
                Return True
            Finally
                _userMove = False
            End Try
        End Function

        ''' <summary>
        ''' A click is the user's move, as is a key. Mono's grid selects the clicked cell even where
        ''' the current cell stays; the selection stays with the current cell.
        ''' </summary>
        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            _userMove = True
            Try
                MyBase.OnMouseDown(e)
            Finally
                _userMove = False
            End Try
            If CurrentCell IsNot Nothing AndAlso Not CurrentCell.Selected Then
                ClearSelection()
                CurrentCell.Selected = True
            End If
        End Sub

        ''' <summary>
        ''' While RowValid is False, a click or a key does not move the current cell to another
        ''' row; a value still in its editor is committed first, so the row is judged with it.
        ''' Moves within the row and the grid's own moves, as for a new list, a removed row or a
        ''' cell set by code, stay free. Mono's grid raises no RowValidating for such a move.
        ''' </summary>
        Protected Overrides Function SetCurrentCellAddressCore(ByVal columnIndex As Integer, ByVal rowIndex As Integer, ByVal setAnchorCellAddress As Boolean, ByVal validateCurrentCell As Boolean, ByVal throughMouseClick As Boolean) As Boolean
            If _userMove AndAlso CurrentCell IsNot Nothing AndAlso rowIndex <> CurrentCell.RowIndex Then
                EndEdit()
                If Not RowValid Then Return False
            End If
            Return MyBase.SetCurrentCellAddressCore(columnIndex, rowIndex, setAnchorCellAddress, validateCurrentCell, throughMouseClick)
        End Function

        Protected Overrides Sub OnDataBindingComplete(ByVal e As DataGridViewBindingCompleteEventArgs)
            If e.ListChangedType = ListChangedType.Reset Then RowEditing = -1
            MyBase.OnDataBindingComplete(e)
        End Sub

        Private Sub SetRowButtons()
            For Each rowButton As Button In {_addRowButton, _removeRowButton}
                If rowButton IsNot Nothing Then rowButton.Enabled = Enabled AndAlso Not [ReadOnly]
            Next
        End Sub
    End Class

    ''' <summary>
    ''' A combo cell whose editor starts on the item that the cell shows, and that parses an
    ''' edited text to the value of the item of its column's data source that shows that text;
    ''' Mono's cell starts on no item and hands the text to the value type's converter.
    ''' </summary>
    Public Class WICComboBoxCell
        Inherits DataGridViewComboBoxCell

        Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
            MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
            Dim editor As ComboBox = DirectCast(DataGridView.EditingControl, ComboBox)
            If editor.SelectedIndex < 0 Then editor.SelectedIndex = editor.FindStringExact(CStr(initialFormattedValue))
        End Sub

        Public Overrides Function ParseFormattedValue(ByVal formattedValue As Object, ByVal cellStyle As DataGridViewCellStyle, ByVal formattedValueTypeConverter As TypeConverter, ByVal valueTypeConverter As TypeConverter) As Object
            Dim column As DataGridViewComboBoxColumn = DirectCast(OwningColumn, DataGridViewComboBoxColumn)
            Dim value As Object = Nothing
            If WICDataGridView.Lookup(column, column.DisplayMember, formattedValue, column.ValueMember, value) Then Return value
            Return MyBase.ParseFormattedValue(formattedValue, cellStyle, formattedValueTypeConverter, valueTypeConverter)
        End Function
    End Class

    ''' <summary>
    ''' Extends text boxes with the kind of value they accept. A Numeric box lets in only digits,
    ''' a leading minus where it can be negative, and at most IntegerLength digits when that is set.
    ''' </summary>
    Public Class WICExtender
        Inherits Component

        Private Class Settings
            Public Required, CanBeNegative As Boolean
            Public IntegerLength As Byte
            Public ValueType As AcceptedType
        End Class

        Private ReadOnly _settings As New Dictionary(Of System.Windows.Forms.Control, Settings)

        Public Sub SetRequired(ByVal control As System.Windows.Forms.Control, ByVal value As Boolean)
            SettingsOf(control).Required = value
        End Sub

        Public Sub SetCanBeNegative(ByVal control As System.Windows.Forms.Control, ByVal value As Boolean)
            SettingsOf(control).CanBeNegative = value
        End Sub

        Public Sub SetIntegerLength(ByVal control As System.Windows.Forms.Control, ByVal value As Byte)
            SettingsOf(control).IntegerLength = value
        End Sub

        Public Sub SetValueType(ByVal control As System.Windows.Forms.Control, ByVal value As AcceptedType)
            SettingsOf(control).ValueType = value
        End Sub

        Private Function SettingsOf(ByVal control As System.Windows.Forms.Control) As Settings
            If Not _settings.ContainsKey(control) Then
                _settings(control) = New Settings
                AddHandler control.KeyPress, AddressOf OnKeyPress
            End If
            Return _settings(control)
        End Function

        Private Sub OnKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
            Dim settings As Settings = _settings(DirectCast(sender, System.Windows.Forms.Control))
            Dim textBox As TextBox = TryCast(sender, TextBox)
            If settings.ValueType <> AcceptedType.Numeric OrElse textBox Is Nothing OrElse Char.IsControl(e.KeyChar) Then Return
            If e.KeyChar = "-"c Then
                e.Handled = Not settings.CanBeNegative OrElse textBox.SelectionStart <> 0 OrElse textBox.Text.Contains("-")
            ElseIf Char.IsDigit(e.KeyChar) Then
                Dim digits As Integer = textBox.Text.Count(Function(c) Char.IsDigit(c)) - textBox.SelectedText.Count(Function(c) Char.IsDigit(c))
                e.Handled = settings.IntegerLength > 0 AndAlso digits >= settings.IntegerLength
            Else
                e.Handled = True
            End If
        End Sub
    End Class

    ''' <summary>
    ''' A Binding that shows values in its FormatString, where an empty text gives Nothing to the
    ''' data source, so a Nullable property is cleared, and a text is parsed to a Nullable
    ''' property's own type.
    ''' </summary>
    Public Class WicBinding
        Inherits Binding

        Public Sub New(ByVal propertyName As String, ByVal dataSource As Object, ByVal dataMember As String, ByVal formattingEnabled As Boolean)
            MyBase.New(propertyName, dataSource, dataMember, formattingEnabled)
        End Sub

        Public Sub New(ByVal propertyName As String, ByVal dataSource As Object, ByVal dataMember As String, ByVal formattingEnabled As Boolean,
                       ByVal dataSourceUpdateMode As DataSourceUpdateMode, ByVal nullValue As Object, ByVal formatString As String)
            MyBase.New(propertyName, dataSource, dataMember, formattingEnabled, dataSourceUpdateMode, nullValue, formatString)
        End Sub

        Protected Overrides Sub OnFormat(ByVal cevent As ConvertEventArgs)
            If FormatString <> String.Empty AndAlso TypeOf cevent.Value Is IFormattable Then
                cevent.Value = DirectCast(cevent.Value, IFormattable).ToString(FormatString, FormatInfo)
            End If
            MyBase.OnFormat(cevent)
        End Sub

        Protected Overrides Sub OnParse(ByVal cevent As ConvertEventArgs)
            MyBase.OnParse(cevent)
            Dim underlyingType As Type = Nullable.GetUnderlyingType(cevent.DesiredType)
            If TypeOf cevent.Value Is String AndAlso CStr(cevent.Value).Trim() = String.Empty Then
                cevent.Value = Nothing
            ElseIf underlyingType IsNot Nothing AndAlso TypeOf cevent.Value Is String Then
                cevent.Value = Convert.ChangeType(cevent.Value, underlyingType)
            End If
        End Sub
    End Class

End Namespace
