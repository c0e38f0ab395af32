' Stand-in for the business-object framework's BusinessLayer, which is not to be had here: a component
' over one DataTable built from CreateTableSchema, filled, checked against its rules and saved through
' the VfpDatabase stand-in, with its current row shown by the bound controls of the forms stand-in.
Namespace MicroFour.StrataFrame.Business

    Public Enum BusinessEditingState
        Idle
        Adding
        Editing
    End Enum

    <Serializable()> _
    Public MustInherit Class BusinessLayer
        Inherits Component
        Implements ISerializable

        Public Event CheckRulesOnCurrentRow(ByVal e As CheckRulesEventArgs)
        Public Event SetDefaultValues()
        Public Event ParentFormLoading()
        Public Event CheckFieldSecurity As EventHandler(Of CheckFieldSecurityEventArgsBase)
        ''' <summary>
        ''' Raised when the current row, its values or the editing state changed.
        ''' </summary>
        Friend Event Refreshed()

        Private ReadOnly _table As DataTable
        Private _index As Integer = -1
        Private _indexBeforeAdd As Integer

        Public Overridable Property RequiredFields As New RequiredFieldsCollection()
        Public Overridable Property ParentRelationship As IBusinessParentRelationship
        Public Property RetrieveConcurrencyRowHandler As [Delegate]
        Public Property SynchronizingObject As ISynchronizeInvoke
        Public ReadOnly Property EditingState As BusinessEditingState
        ''' <summary>
        ''' The rules broken at the last Save, each as "field: message".
        ''' </summary>
        Public ReadOnly Property BrokenRules As New List(Of String)
        ''' <summary>
        ''' The form whose loading raises ParentFormLoading.
        ''' </summary>
        Public WithEvents ParentContainer As Form

        Public Sub New()
            _table = New DataTable(TableName)
            _table.Columns.AddRange(CreateTableSchema())
        End Sub

        ''' <summary>
        ''' Reads back the rows and the current position that GetObjectData wrote.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            _table = CType(info.GetValue("Table", GetType(DataTable)), DataTable)
            _index = info.GetInt32("Index")
        End Sub

        Public Overridable Sub GetObjectData(ByVal info As SerializationInfo, ByVal context As StreamingContext) Implements ISerializable.GetObjectData
            info.AddValue("Table", _table)
            info.AddValue("Index", _index)
        End Sub

        Protected MustOverride ReadOnly Property AllFieldNames() As String
        Public MustOverride ReadOnly Property Database() As String
        Public MustOverride ReadOnly Property TableName() As String
        Public MustOverride ReadOnly Property TableSchema() As String
        Public MustOverride ReadOnly Property PrimaryKeyFields() As String()
        Protected MustOverride Function CreateTableSchema() As DataColumn()
        Public MustOverride ReadOnly Property AllFieldsList() As List(Of String)
        Public MustOverride ReadOnly Property FieldDbTypes() As Dictionary(Of String, DbType)
        Public MustOverride ReadOnly Property FieldEnums() As BusinessLayerFieldEnumDictionary
        Public MustOverride ReadOnly Property FieldLengths() As Dictionary(Of String, Integer)
        Public MustOverride ReadOnly Property FieldNativeDbTypes() As Dictionary(Of String, Integer)
        Public MustOverride ReadOnly Property FieldPermissionKeys() As Dictionary(Of String, String)
        Public MustOverride Function GetFieldEnumType() As Type
        Protected MustOverride Function CreateNewFieldSecurityEventArgs(ByVal Field As [Enum], ByVal CustomField As String, ByVal PermissionKey As String, ByVal Perm As Security.PermissionInfo) As CheckFieldSecurityEventArgsBase
        Protected MustOverride Sub OnCheckFieldSecurity(ByVal e As CheckFieldSecurityEventArgsBase)
        Protected MustOverride ReadOnly Property AreCustomDescriptorsEvaluated() As Boolean
        Protected MustOverride ReadOnly Property PropertyDescriptors() As PropertyDescriptorDictionary

        Public ReadOnly Property CurrentRow() As DataRow
            Get
                Return If(_index < 0, Nothing, _table.Rows(_index))
            End Get
        End Property

        Public ReadOnly Property CurrentRowIndex() As Integer
            Get
                Return _index
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return _table.Rows.Count
            End Get
        End Property

        Private Sub ParentContainer_Load(ByVal sender As Object, ByVal e As EventArgs) Handles ParentContainer.Load
            RaiseEvent ParentFormLoading()
        End Sub

        ''' <summary>
        ''' Clears the rows and fills them with what the query returns; the first row becomes current.
        ''' </summary>
        Protected Sub FillDataTable(ByVal sql As String)
            _table.Clear()
            VfpDatabase.Fill(Database, sql, _table)
            _table.AcceptChanges()
            _index = Math.Min(0, _table.Rows.Count - 1)
            _EditingState = BusinessEditingState.Idle
            RaiseEvent Refreshed()
        End Sub

        ''' <summary>
        ''' Makes the row at the index current; an index outside the rows is ignored.
        ''' </summary>
        Public Sub MoveAbsolute(ByVal index As Integer)
            If index < 0 OrElse index >= _table.Rows.Count Then Return
            _index = index
            RaiseEvent Refreshed()
        End Sub

        ''' <summary>
        ''' Adds a row whose fields hold empty values, makes it current and lets SetDefaultValues fill it.
        ''' </summary>
        Public Sub Add()
            Dim row As DataRow = _table.NewRow()
            For Each column As DataColumn In _table.Columns
                row(column) = If(column.DataType Is GetType(String), "", Activator.CreateInstance(column.DataType))
            Next
            _table.Rows.Add(row)
            _indexBeforeAdd = _index
            _index = _table.Rows.Count - 1
            _EditingState = BusinessEditingState.Adding
            RaiseEvent SetDefaultValues()
            RaiseEvent Refreshed()
        End Sub

        Public Sub Edit()
            _EditingState = BusinessEditingState.Editing
            RaiseEvent Refreshed()
        End Sub

        ''' <summary>
        ''' Drops the unsaved changes of the current row; a new row is removed and the row before it is current.
        ''' </summary>
        Public Sub Undo()
            CurrentRow.RejectChanges()
            If _EditingState = BusinessEditingState.Adding Then _index = _indexBeforeAdd
            _EditingState = BusinessEditingState.Idle
            BrokenRules.Clear()
            RaiseEvent Refreshed()
        End Sub

        ''' <summary>
        ''' Checks the current row against RequiredFields and CheckRulesOnCurrentRow, then inserts it, reading
        ''' back the auto-incremented key, or updates it by its primary key. Returns False when a rule is broken.
        ''' </summary>
        Public Function Save() As Boolean
            BrokenRules.Clear()
            For Each field As RequiredField In RequiredFields
                If String.IsNullOrWhiteSpace(Convert.ToString(CurrentRow(field.FieldName))) Then AddBrokenRule(field.FieldName, "A value is required.")
            Next
            RaiseEvent CheckRulesOnCurrentRow(New CheckRulesEventArgs())
            If BrokenRules.Count = 0 Then
                Dim values As Dictionary(Of String, Object) = AllFieldsList.ToDictionary(Function(f) f, Function(f) CurrentRow(f))
                If _EditingState = BusinessEditingState.Adding Then
                    values.Remove(PrimaryKeyFields(0))
                    CurrentRow(PrimaryKeyFields(0)) = VfpDatabase.Execute(Database, String.Format("INSERT INTO {0} ({1}) VALUES (@{2})", TableName, String.Join(", ", values.Keys), String.Join(", @", values.Keys)), values)
                Else
                    VfpDatabase.Execute(Database, String.Format("UPDATE {0} SET {1} WHERE {2}", TableName, String.Join(", ", From f In values.Keys Where Not PrimaryKeyFields.Contains(f) Select f & " = @" & f), KeyCondition()), values)
                End If
                CurrentRow.AcceptChanges()
                _EditingState = BusinessEditingState.Idle
            End If
            RaiseEvent Refreshed()
            Return BrokenRules.Count = 0
        End Function

        ''' <summary>
        ''' Deletes the current row from the table and the database; a neighbour becomes current.
        ''' </summary>
        Public Sub DeleteCurrentRow()
            VfpDatabase.Execute(Database, String.Format("DELETE FROM {0} WHERE {1}", TableName, KeyCondition()), PrimaryKeyFields.ToDictionary(Function(f) f, Function(f) CurrentRow(f)))
            _table.Rows.Remove(CurrentRow)
            _index = Math.Min(_index, _table.Rows.Count - 1)
            RaiseEvent Refreshed()
        End Sub

        Private Function KeyCondition() As String
            Return String.Join(" AND ", From f In PrimaryKeyFields Select f & " = @" & f)
        End Function

        Protected Sub AddBrokenRule(ByVal Field As [Enum], ByVal ErrorMessage As String)
            AddBrokenRule(Field.ToString(), ErrorMessage)
        End Sub

        Protected Sub AddBrokenRule(ByVal FieldName As String, ByVal ErrorMessage As String)
            BrokenRules.Add(FieldName & ": " & ErrorMessage)
        End Sub

        ''' <summary>
        ''' The stand-in holds no localized messages, so the key stands for the message.
        ''' </summary>
        Protected Sub AddBrokenRuleByKey(ByVal Field As [Enum], ByVal ErrorMessageKey As String)
            AddBrokenRule(Field.ToString(), ErrorMessageKey)
        End Sub

        Protected Sub AddBrokenRuleByKey(ByVal FieldName As String, ByVal ErrorMessageKey As String)
            AddBrokenRule(FieldName, ErrorMessageKey)
        End Sub

        ''' <summary>
        ''' The value of a field of the current row through its property descriptor; Nothing without a row.
        ''' </summary>
        Friend Function GetFieldValue(ByVal field As String) As Object
            Return If(CurrentRow Is Nothing, Nothing, PropertyDescriptors(field).GetValue(Me))
        End Function

        ''' <summary>
        ''' Sets a field of the current row through its property descriptor while adding or editing.
        ''' </summary>
        Friend Sub SetFieldValue(ByVal field As String, ByVal value As Object)
            If _EditingState <> BusinessEditingState.Idle Then PropertyDescriptors(field).SetValue(Me, value)
        End Sub

    End Class

End Namespace
