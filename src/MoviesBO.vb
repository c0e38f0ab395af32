''' <summary>
''' Component that provides access to the records of the 'movies' table.
''' </summary>
<System.Serializable()> _
Public Class MoviesBO
    Inherits MicroFour.StrataFrame.Business.BusinessLayer

#Region " Component Designer generated code "

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The designer container is disposed only on an explicit dispose (disposing is True) and
        ' only if one was created, while the base Dispose runs in both cases so the business layer
        ' can release its own resources.
        If disposing AndAlso Not components Is Nothing Then
            components.Dispose()
        End If
        ' The base call must stay last so that this class's container is released before the base
        ' class tears down shared state.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer
    'Do not modify the following code using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub InitializeComponent()
        ' Business Rules
        Dim rf As New MicroFour.StrataFrame.Business.RequiredField()
        rf.FieldName = "mv_title"
        rf.FieldType = System.Data.SqlDbType.Text
        RequiredFields.AddRange(New MicroFour.StrataFrame.Business.RequiredField() {rf})
    End Sub

#End Region

    ''' <summary>
    ''' Passes straight through to the base collection; the attributes keep it out of the property
    ''' grid and stop the designer from writing it into form code, so the required-field rule added
    ''' in InitializeComponent is not duplicated.
    ''' </summary>
    <System.ComponentModel.Browsable(False), _
    System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Overrides Property RequiredFields() As MicroFour.StrataFrame.Business.RequiredFieldsCollection
        Get
            ' The collection already holds the mv_title entry added by InitializeComponent during
            ' construction.
            Return MyBase.RequiredFields
        End Get
        Set(ByVal Value As MicroFour.StrataFrame.Business.RequiredFieldsCollection)
            MyBase.RequiredFields = Value
        End Set
    End Property

    ''' <summary>
    ''' Passes straight through to the base; hidden from the designer for the same reason as
    ''' RequiredFields.
    ''' </summary>
    <System.ComponentModel.Browsable(False), _
    System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Overrides Property ParentRelationship() As MicroFour.StrataFrame.Business.IBusinessParentRelationship
        Get
            Return MyBase.ParentRelationship
        End Get
        Set(ByVal Value As MicroFour.StrataFrame.Business.IBusinessParentRelationship)
            MyBase.ParentRelationship = Value
        End Set
    End Property

#Region " Base Class Overrides "

    ''' <summary>
    ''' Returns the list of all field names of the table.
    ''' </summary>
    Protected Overrides ReadOnly Property AllFieldNames() As String
        Get
            ' The bracketed, comma-separated names must match the columns built in
            ' CreateTableSchema and the members of MoviesBOFieldNames, in the same order.
            Return "[mv_pk],[mv_title],[mv_year]"
        End Get
    End Property

    ''' <summary>
    ''' Returns the name of the database that contains the table.
    ''' </summary>
    Public Overrides ReadOnly Property Database() As String
        Get
            Return "Sample.dbc"
        End Get
    End Property

    ''' <summary>
    ''' Returns the name of the database table to which this class refers.
    ''' </summary>
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return "movies"
        End Get
    End Property

    ''' <summary>
    ''' Returns the schema under which this object's source table exists.
    ''' </summary>
    Public Overrides ReadOnly Property TableSchema() As String
        Get
            Return "dbo"
        End Get
    End Property

    ''' <summary>
    ''' Returns an array containing the names of the field(s) that make up
    ''' the primary key for the table this class represents.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFields() As String()
        Get
            ' Every instance gets the same shared array object, so changing its contents affects
            ' all instances.
            Return _PrimaryKeyFields
        End Get
    End Property
    ''' <summary>
    ''' Built once per type from the enum name, so renaming the enum member changes the key field
    ''' name too.
    ''' </summary>
    Private Shared _PrimaryKeyFields() As String = New String() {MoviesBOFieldNames.mv_pk.ToString()}

    ''' <summary>
    ''' Creates an array of DataColumns that represents the database table schema
    ''' </summary>
    ''' <remarks>This function will be called by the BusinessLayer base class during the 
    ''' creation of the DataSet and DataTable.</remarks>
    Protected Overrides Function CreateTableSchema() As System.Data.DataColumn()
        ' VB array bounds are upper bounds, so (2) gives three slots, indexes 0 to 2, one per
        ' table column.
        Dim schemaColumns(2) As System.Data.DataColumn

        ' Column names come from the enum's ToString, and each column type must match the cast
        ' used by its property below (CInt for Int32, CStr for String), or the property getters
        ' fail.
        schemaColumns(0) = New System.Data.DataColumn(MoviesBO.MoviesBOFieldNames.mv_pk.ToString(), GetType(System.Int32))
        schemaColumns(1) = New System.Data.DataColumn(MoviesBO.MoviesBOFieldNames.mv_title.ToString(), GetType(System.String))
        schemaColumns(2) = New System.Data.DataColumn(MoviesBO.MoviesBOFieldNames.mv_year.ToString(), GetType(System.Int32))

        Return schemaColumns
    End Function

    ''' <summary>
    ''' Typed overload so callers can pass a MoviesBOFieldNames member instead of a string; it
    ''' forwards the enum value to the base unchanged.
    ''' </summary>
    Protected Overloads Sub AddBrokenRule(ByVal Field As MoviesBOFieldNames, ByVal ErrorMessage As String)
        MyBase.AddBrokenRule(Field, ErrorMessage)
    End Sub

    Protected Overloads Sub AddBrokenRule(ByVal FieldName As String, ByVal ErrorMessage As String)
        MyBase.AddBrokenRule(FieldName, ErrorMessage)
    End Sub

    ''' <summary>
    ''' Same forwarding as AddBrokenRule, but the message is given as a key rather than as literal
    ''' text.
    ''' </summary>
    Protected Overloads Sub AddBrokenRuleByKey(ByVal Field As MoviesBOFieldNames, ByVal ErrorMessageKey As String)
        MyBase.AddBrokenRuleByKey(Field, ErrorMessageKey)
    End Sub

    Protected Overloads Sub AddBrokenRuleByKey(ByVal FieldName As String, ByVal ErrorMessageKey As String)
        MyBase.AddBrokenRuleByKey(FieldName, ErrorMessageKey)
    End Sub

    ''' <summary>
    ''' Returns the shared list filled in the shared constructor; all instances see the same list.
    ''' </summary>
    Public Overrides ReadOnly Property AllFieldsList() As System.Collections.Generic.List(Of String)
        Get
            Return _AllFieldsList
        End Get
    End Property

    Public Overrides ReadOnly Property FieldDbTypes() As System.Collections.Generic.Dictionary(Of String, System.Data.DbType)
        Get
            Return _FieldDbTypes
        End Get
    End Property

    Public Overrides ReadOnly Property FieldEnums() As MicroFour.StrataFrame.Business.BusinessLayerFieldEnumDictionary
        Get
            Return _FieldEnums
        End Get
    End Property

    Public Overrides ReadOnly Property FieldLengths() As System.Collections.Generic.Dictionary(Of String, Integer)
        Get
            Return _FieldLengths
        End Get
    End Property

    Public Overrides ReadOnly Property FieldNativeDbTypes() As System.Collections.Generic.Dictionary(Of String, Integer)
        Get
            Return _FieldNativeDbTypes
        End Get
    End Property

    Public Overrides ReadOnly Property FieldPermissionKeys() As System.Collections.Generic.Dictionary(Of String, String)
        Get
            Return _FieldPermissionKeys
        End Get
    End Property

#End Region

#Region " Declarations "

    ''' <summary>
    ''' Enumerates the fields of the 'movies' table
    ''' </summary>
    Public Enum MoviesBOFieldNames
        ''' <summary>
        ''' Member names double as column names through ToString, so each of the first three must be
        ''' spelled exactly like its database column.
        ''' </summary>
        mv_pk
        mv_title
        mv_year
        ''' <summary>
        ''' CUSTOM_FIELD is not a table column: it appears only in _FieldEnums, not in
        ''' AllFieldNames, the schema, the descriptors or the type and length dictionaries.
        ''' </summary>
        CUSTOM_FIELD
    End Enum

    ''' <summary>
    ''' Returns the Enum Type that defines all of the fields of this class.
    ''' </summary>
    Public Overrides Function GetFieldEnumType() As System.Type
        Return GetType(MoviesBOFieldNames)
    End Function

    ''' <summary>
    ''' Events raised when permission is checked for the fields of this class
    ''' </summary>
    Public Delegate Sub CheckFieldSecurityEventHandler(ByVal sender As Object, ByVal e As MicroFour.StrataFrame.Business.CheckFieldSecurityEventArgs(Of MoviesBOFieldNames))
    ''' <summary>
    ''' Shadows hides the base event with one whose arguments are typed to MoviesBOFieldNames; it is
    ''' raised only through OnCheckFieldSecurity below.
    ''' </summary>
    Public Shadows Event CheckFieldSecurity As CheckFieldSecurityEventHandler
    ''' <summary>
    ''' Builds the generic argument type so that the DirectCast in OnCheckFieldSecurity succeeds for
    ''' arguments created here.
    ''' </summary>
    Protected Overrides Function CreateNewFieldSecurityEventArgs(ByVal Field As System.Enum, ByVal CustomField As String, ByVal PermissionKey As String, ByVal Perm As MicroFour.StrataFrame.Security.PermissionInfo) As MicroFour.StrataFrame.Business.CheckFieldSecurityEventArgsBase
        Return New MicroFour.StrataFrame.Business.CheckFieldSecurityEventArgs(Of MoviesBO.MoviesBOFieldNames)(Field, CustomField, PermissionKey, Perm)
    End Function
    Protected Overrides Sub OnCheckFieldSecurity(ByVal e As MicroFour.StrataFrame.Business.CheckFieldSecurityEventArgsBase)
        ' DirectCast throws InvalidCastException if e was not created as
        ' CheckFieldSecurityEventArgs of MoviesBOFieldNames.
        RaiseEvent CheckFieldSecurity(Me, DirectCast(e, MicroFour.StrataFrame.Business.CheckFieldSecurityEventArgs(Of MoviesBOFieldNames)))
    End Sub

    ''' <summary>
    ''' These shared fields hold per-type metadata, filled once in the shared constructor and
    ''' returned by the overridden properties above.
    ''' </summary>
    Private Shared _AllFieldsList As System.Collections.Generic.List(Of String)
    Private Shared _FieldDbTypes As System.Collections.Generic.Dictionary(Of String, System.Data.DbType)
    Private Shared _FieldEnums As MicroFour.StrataFrame.Business.BusinessLayerFieldEnumDictionary
    Private Shared _FieldLengths As System.Collections.Generic.Dictionary(Of String, Integer)
    Private Shared _FieldNativeDbTypes As System.Collections.Generic.Dictionary(Of String, Integer)
    Private Shared _FieldPermissionKeys As System.Collections.Generic.Dictionary(Of String, String)
    ''' <summary>
    ''' Read and set only by the AreCustomDescriptorsEvaluated getter; it is shared, so it tracks
    ''' the whole type rather than one instance.
    ''' </summary>
    Private Shared _AreCustomDescriptorsEvaluated As Boolean = False
    Private Shared _PropertyDescriptors As MicroFour.StrataFrame.Business.PropertyDescriptorDictionary
    Private Shared _ComponentType As System.Type = GetType(MoviesBO)

    ''' <summary>
    ''' Runs once per AppDomain before the type is first used, so the metadata is ready before any
    ''' instance or overridden property reads it.
    ''' </summary>
    Shared Sub New()
        ' The argument is only an initial capacity; three descriptors are added, one per real
        ' column.
        _PropertyDescriptors = New MicroFour.StrataFrame.Business.PropertyDescriptorDictionary(8)
        _PropertyDescriptors.Add("mv_pk", New Field_mv_pk_Descriptor())
        _PropertyDescriptors.Add("mv_title", New Field_mv_title_Descriptor())
        _PropertyDescriptors.Add("mv_year", New Field_mv_year_Descriptor())
        _AllFieldsList = New System.Collections.Generic.List(Of String)(3)
        _AllFieldsList.Add(MoviesBO.MoviesBOFieldNames.mv_pk.ToString())
        _AllFieldsList.Add(MoviesBO.MoviesBOFieldNames.mv_title.ToString())
        _AllFieldsList.Add(MoviesBO.MoviesBOFieldNames.mv_year.ToString())
        _FieldDbTypes = New System.Collections.Generic.Dictionary(Of String, System.Data.DbType)(3)
        _FieldDbTypes.Add("mv_pk", System.Data.DbType.Int32)
        ' mv_title is described as AnsiString here while the in-memory column in CreateTableSchema
        ' uses String.
        _FieldDbTypes.Add("mv_title", System.Data.DbType.AnsiString)
        _FieldDbTypes.Add("mv_year", System.Data.DbType.Int32)
        ' Capacity 4 because this dictionary also holds CUSTOM_FIELD alongside the three columns.
        _FieldEnums = New MicroFour.StrataFrame.Business.BusinessLayerFieldEnumDictionary(4)
        _FieldEnums.Add(MoviesBO.MoviesBOFieldNames.mv_pk.ToString(), MoviesBO.MoviesBOFieldNames.mv_pk)
        _FieldEnums.Add(MoviesBO.MoviesBOFieldNames.mv_title.ToString(), MoviesBO.MoviesBOFieldNames.mv_title)
        _FieldEnums.Add(MoviesBO.MoviesBOFieldNames.mv_year.ToString(), MoviesBO.MoviesBOFieldNames.mv_year)
        _FieldEnums.Add(MoviesBOFieldNames.CUSTOM_FIELD.ToString(), MoviesBOFieldNames.CUSTOM_FIELD)
        _FieldLengths = New System.Collections.Generic.Dictionary(Of String, Integer)(3)
        _FieldLengths.Add("mv_pk", 0)
        ' Only mv_title gets a length, 254; the integer fields use 0.
        _FieldLengths.Add("mv_title", 254)
        _FieldLengths.Add("mv_year", 0)
        _FieldNativeDbTypes = New System.Collections.Generic.Dictionary(Of String, Integer)(3)
        ' OleDbType members are stored as their Integer values because the dictionary holds
        ' Integer.
        _FieldNativeDbTypes.Add("mv_pk", System.Data.OleDb.OleDbType.Integer)
        _FieldNativeDbTypes.Add("mv_title", System.Data.OleDb.OleDbType.LongVarChar)
        _FieldNativeDbTypes.Add("mv_year", System.Data.OleDb.OleDbType.Integer)
        ' Created with no entries, so no field has a permission key.
        _FieldPermissionKeys = New System.Collections.Generic.Dictionary(Of String, String)(3)
    End Sub

    ''' <summary>
    ''' The getter has a side effect: the first read in the process returns False and sets the
    ''' shared flag, and every later read from any instance returns True, so the first caller alone
    ''' sees False.
    ''' </summary>
    Protected Overrides ReadOnly Property AreCustomDescriptorsEvaluated() As Boolean
        Get
            Dim wasEvaluated As Boolean = _AreCustomDescriptorsEvaluated
            _AreCustomDescriptorsEvaluated = True
            Return wasEvaluated
        End Get
    End Property

    ''' <summary>
    ''' Returns the shared descriptor dictionary with one entry for each of mv_pk, mv_title and
    ''' mv_year.
    ''' </summary>
    Protected Overrides ReadOnly Property PropertyDescriptors() As MicroFour.StrataFrame.Business.PropertyDescriptorDictionary
        Get
            Return _PropertyDescriptors
        End Get
    End Property

#End Region

#Region " Object Model "

    <System.ComponentModel.Description("mv_pk"), _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
     MicroFour.StrataFrame.UI.Windows.Forms.BusinessFieldDisplayInEditorAttribute(), _
     System.ComponentModel.Browsable(False)> _
    Public Property mv_pk() As Integer
        Get
            ' Reads the current row of the business object; CInt throws InvalidCastException when
            ' the column holds DBNull.
            Return CInt(CurrentRow("mv_pk"))
        End Get
        Set(ByVal Value As Integer)
            Me.CurrentRow("mv_pk") = Value
        End Set
    End Property

    <System.ComponentModel.Description("mv_title"), _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
     MicroFour.StrataFrame.UI.Windows.Forms.BusinessFieldDisplayInEditorAttribute(), _
     System.ComponentModel.Browsable(False)> _
    Public Property mv_title() As String
        Get
            ' CStr throws InvalidCastException on DBNull, so a row whose title was never set
            ' cannot be read through this property.
            Return CStr(CurrentRow("mv_title"))
        End Get
        Set(ByVal Value As String)
            Me.CurrentRow("mv_title") = Value
        End Set
    End Property

    <System.ComponentModel.Description("mv_year"), _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
     MicroFour.StrataFrame.UI.Windows.Forms.BusinessFieldDisplayInEditorAttribute(), _
     System.ComponentModel.Browsable(False)> _
    Public Property mv_year() As Integer
        Get
            ' Same DBNull behaviour as mv_pk; new rows get a value from MoviesBO_SetDefaultValues.
            Return CInt(Me.CurrentRow("mv_year"))
        End Get
        Set(ByVal Value As Integer)
            Me.CurrentRow("mv_year") = Value
        End Set
    End Property

#End Region

#Region " Methods "

    ''' <summary>
    ''' Returns all of the records in the table, sorted by ascending title.
    ''' </summary>
    Public Sub FillAll()
        'Clear all rows and then fill with all database records
        Me.FillDataTable("SELECT * FROM movies ORDER BY mv_Title")
    End Sub

#End Region

#Region " Property Descriptors "

    ''' <summary>
    ''' Lets binding code read and write mv_pk through a descriptor by casting the component to
    ''' MoviesBO and going through the typed property.
    ''' </summary>
    Private Class Field_mv_pk_Descriptor
        Inherits MicroFour.StrataFrame.Business.FieldPropertyDescriptor

        ''' <summary>
        ''' Must agree with the mv_pk property type and with the Int32 column in CreateTableSchema.
        ''' </summary>
        Private _PropertyType As System.Type = GetType(Integer)

        Public Sub New()
            MyBase.New("mv_pk")
        End Sub

        Public Overrides Function GetValue(ByVal component As Object) As Object
            ' Throws InvalidCastException if component is not a MoviesBO.
            Return DirectCast(component, MoviesBO).mv_pk
        End Function

        Public Overrides Sub SetValue(ByVal component As Object, ByVal Value As Object)
            ' CInt(Nothing) yields 0, so setting Nothing writes 0 to mv_pk rather than DBNull.
            DirectCast(component, MoviesBO).mv_pk = CInt(Value)
        End Sub

        Public Overrides ReadOnly Property PropertyType() As System.Type
            Get
                Return _PropertyType
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentType() As System.Type
            Get
                ' Shared with the other descriptors; every descriptor reports MoviesBO as its
                ' owner.
                Return MoviesBO._ComponentType
            End Get
        End Property
    End Class
    ''' <summary>
    ''' Same pattern as Field_mv_pk_Descriptor, for the String column mv_title.
    ''' </summary>
    Private Class Field_mv_title_Descriptor
        Inherits MicroFour.StrataFrame.Business.FieldPropertyDescriptor

        Private _PropertyType As System.Type = GetType(String)

        Public Sub New()
            MyBase.New("mv_title")
        End Sub

        Public Overrides Function GetValue(ByVal component As Object) As Object
            Return DirectCast(component, MoviesBO).mv_title
        End Function

        Public Overrides Sub SetValue(ByVal component As Object, ByVal Value As Object)
            ' CStr(Nothing) stays Nothing, so the row receives a null reference rather than an
            ' empty string.
            DirectCast(component, MoviesBO).mv_title = CStr(Value)
        End Sub

        Public Overrides ReadOnly Property PropertyType() As System.Type
            Get
                Return _PropertyType
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentType() As System.Type
            Get
                Return MoviesBO._ComponentType
            End Get
        End Property
    End Class
    ''' <summary>
    ''' Same pattern as Field_mv_pk_Descriptor, for the Integer column mv_year.
    ''' </summary>
    Private Class Field_mv_year_Descriptor
        Inherits MicroFour.StrataFrame.Business.FieldPropertyDescriptor

        Private _PropertyType As System.Type = GetType(Integer)

        Public Sub New()
            MyBase.New("mv_year")
        End Sub

        Public Overrides Function GetValue(ByVal component As Object) As Object
            Return DirectCast(component, MoviesBO).mv_year
        End Function

        Public Overrides Sub SetValue(ByVal component As Object, ByVal Value As Object)
            ' As with mv_pk, Nothing becomes 0 through CInt.
            DirectCast(component, MoviesBO).mv_year = CInt(Value)
        End Sub

        Public Overrides ReadOnly Property PropertyType() As System.Type
            Get
                Return _PropertyType
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentType() As System.Type
            Get
                Return MoviesBO._ComponentType
            End Get
        End Property
    End Class
#End Region

#Region " Constructor "

    ''' <summary>
    ''' Order matters: the base must be built before InitializeComponent adds the required-field
    ''' rule, and the handlers are attached last, once per instance.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        'This call is required by the Component Designer.
        InitializeComponent()

        'Add event handlers
        Me.AddHandlers()
    End Sub

    ''' <summary>
    ''' Container.Add runs before InitializeComponent; passing Nothing as Container throws a
    ''' NullReferenceException before any setup happens.
    ''' </summary>
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyBase.New()

        'Required for Windows.Forms Class Composition Designer support
        Container.Add(Me)

        'This call is required by the Component Designer.
        InitializeComponent()

        'Add event handlers
        Me.AddHandlers()
    End Sub

    ''' <summary>
    ''' Serialization constructor; it repeats the rule and handler setup, so a deserialized object
    ''' validates and defaults the same way as a new one.
    ''' </summary>
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)

        'This call is required by the Component Designer.
        InitializeComponent()

        'Add event handlers
        Me.AddHandlers()
    End Sub

    ''' <summary>
    ''' Each constructor calls this exactly once; calling it again would attach each handler twice
    ''' and run it twice per event.
    ''' </summary>
    Private Sub AddHandlers()
        'Add event handlers
        AddHandler Me.CheckRulesOnCurrentRow, AddressOf MoviesBO_CheckRulesOnCurrentRow
        ' Wires the default-value handler that fills mv_year for new rows.
        AddHandler Me.SetDefaultValues, AddressOf MoviesBO_SetDefaultValues
    End Sub

#End Region

#Region " Business Layer Events "

    ''' <summary>
    ''' Check Business Rules
    ''' </summary>
    Private Sub MoviesBO_CheckRulesOnCurrentRow(ByVal e As MicroFour.StrataFrame.Business.CheckRulesEventArgs)
    End Sub

    ''' <summary>
    ''' Set default values
    ''' </summary>
    Private Sub MoviesBO_SetDefaultValues()
        ' Uses the local clock's current year, so a new movie defaults to the year in which the
        ' row is created.
        Me.mv_year = Date.Now.Year
    End Sub

#End Region

End Class
