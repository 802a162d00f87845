Imports MicroFour.StrataFrame.Business

<Serializable()> _
Public Class Parent
    Inherits BusinessLayer

    ''' <summary>
    ''' Each member names one column of the Parent table. The shared constructor maps the same
    ''' column names to these members in _FieldEnums, so a renamed column has to be changed in both
    ''' places.
    ''' </summary>
    Public Enum ParentFieldNames
        p_pk
        p_Name
        ''' <summary>
        ''' CUSTOM_FIELD matches no column. It is absent from AllFieldNames, the schema and the
        ''' other metadata dictionaries, and it appears only in _FieldEnums.
        ''' </summary>
        CUSTOM_FIELD
    End Enum

#Region "Component Designer generated code"

'Do not modify the content of this region. If you do, you will lose any changes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Only a disposing call frees the designer container. A finalizer call, with disposing
        ' False, goes straight on to the base Dispose.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer


    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

    ''' <summary>
    ''' The override passes straight through to the base. Its attributes hide the collection from
    ''' the property grid and keep the designer from writing it into generated code.
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Overrides Property RequiredFields() As RequiredFieldsCollection
        Get
            Return MyBase.RequiredFields
        End Get
        Set(ByVal value As RequiredFieldsCollection)
            MyBase.RequiredFields = value
        End Set
    End Property
#End Region

#Region "Table Schema (generated from GenerateBusinessObjects.wsf)"

    ''' <summary>
    ''' This is a bracketed, comma-separated column list in the same order as _AllFieldsList and
    ''' CreateTableSchema, so a new column has to be added here too.
    ''' </summary>
    Protected Overrides ReadOnly Property AllFieldNames As String
        Get
            Return "[p_pk],[p_Name]"
        End Get
    End Property

    ''' <summary>
    ''' Database, TableSchema and TableName are fixed text that together name table Parent in schema
    ''' dbo of TranTestDB.
    ''' </summary>
    Public Overrides ReadOnly Property Database() As String
        Get
            Return "TranTestDB"
        End Get
    End Property

    ''' <summary>
    ''' This array is shared, so every instance returns the same array object. Writing into the
    ''' returned array changes the key list for all Parent instances.
    ''' </summary>
    Private Shared _PrimaryKeyFields() As String = New String() {"p_pk"}

    Public Overrides ReadOnly Property PrimaryKeyFields() As String()
        Get
            Return _PrimaryKeyFields
        End Get
    End Property


    Public Overrides ReadOnly Property TableName() As String
        Get
            Return "Parent"
        End Get
    End Property

    Public Overrides ReadOnly Property TableSchema() As String
        Get
            Return "dbo"
        End Get
    End Property

    ''' <summary>
    ''' Returns unattached columns, p_pk as Int32 and p_Name as String. The array bound 1 gives two
    ''' elements, so adding a column means raising the bound.
    ''' </summary>
    Protected Overrides Function CreateTableSchema() As System.Data.DataColumn()
        Dim tmpColumns(1) As System.Data.DataColumn
        tmpColumns(0) = New System.Data.DataColumn("p_pk", GetType(System.Int32))
        tmpColumns(1) = New System.Data.DataColumn("p_Name", GetType(System.String))

        Return tmpColumns
    End Function

#End Region

#Region "Broken Rule Methods"

    ''' <summary>
    ''' These overloads only narrow the base methods. The enum versions let rule code pass a
    ''' ParentFieldNames member instead of a column name string.
    ''' </summary>
    Protected Overloads Sub AddBrokenRule(ByVal Field As ParentFieldNames, ByVal ErrorMessage As String)
        MyBase.AddBrokenRule(Field, ErrorMessage)
    End Sub

    Protected Overloads Sub AddBrokenRule(ByVal FieldName As String, ByVal ErrorMessage As String)
        MyBase.AddBrokenRule(FieldName, ErrorMessage)
    End Sub

    Protected Overloads Sub AddBrokenRuleByKey(ByVal Field As ParentFieldNames, ByVal ErrorMessageKey As String)
        MyBase.AddBrokenRuleByKey(Field, ErrorMessageKey)
    End Sub

    Protected Overloads Sub AddBrokenRuleByKey(ByVal FieldName As String, ByVal ErrorMessageKey As String)
        MyBase.AddBrokenRuleByKey(FieldName, ErrorMessageKey)
    End Sub

#End Region

#Region "Metadata (generated from GenerateBusinessObjects.wsf)"

    ''' <summary>
    ''' The metadata fields are shared and filled once by the shared constructor. Every instance
    ''' therefore returns the same collections, and a change made through one instance shows in all
    ''' of them.
    ''' </summary>
    Private Shared _AllFieldsList As System.Collections.Generic.List(Of String)
    Public Overrides ReadOnly Property AllFieldsList() As System.Collections.Generic.List(Of String)
        Get
            Return _AllFieldsList
        End Get
    End Property

    Private Shared _FieldDbTypes As System.Collections.Generic.Dictionary(Of String, System.Data.DbType)
    Public Overrides ReadOnly Property FieldDbTypes() As System.Collections.Generic.Dictionary(Of String, System.Data.DbType)
        Get
            Return _FieldDbTypes
        End Get
    End Property

    Private Shared _FieldEnums As BusinessLayerFieldEnumDictionary
    Public Overrides ReadOnly Property FieldEnums() As BusinessLayerFieldEnumDictionary
        Get
            Return _FieldEnums
        End Get
    End Property

    Private Shared _FieldLengths As System.Collections.Generic.Dictionary(Of String, Integer)
    Public Overrides ReadOnly Property FieldLengths() As System.Collections.Generic.Dictionary(Of String, Integer)
        Get
            Return _FieldLengths
        End Get
    End Property

    Private Shared _FieldNativeDbTypes As System.Collections.Generic.Dictionary(Of String, Integer)
    Public Overrides ReadOnly Property FieldNativeDbTypes() As System.Collections.Generic.Dictionary(Of String, Integer)
        Get
            Return _FieldNativeDbTypes
        End Get
    End Property

    Private Shared _FieldPermissionKeys As System.Collections.Generic.Dictionary(Of String, String)
    Public Overrides ReadOnly Property FieldPermissionKeys() As System.Collections.Generic.Dictionary(Of String, String)
        Get
            Return _FieldPermissionKeys
        End Get
    End Property


    ''' <summary>
    ''' Reads and writes the p_pk column of CurrentRow, so both accessors need a current row. The
    ''' CType in the getter throws InvalidCastException if the column holds DBNull.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <MicroFour.StrataFrame.UI.Windows.Forms.BusinessFieldDisplayInEditorAttribute(), System.ComponentModel.Description("Primary key")> _
    Public Property p_pk() As Integer
        Get
            Return CType(CurrentRow("p_pk"), Integer)
        End Get
        Set(ByVal value As Integer)
            CurrentRow("p_pk") = value
        End Set
    End Property

    <MicroFour.StrataFrame.UI.Windows.Forms.BusinessFieldDisplayInEditorAttribute()> _
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System. _
      ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Description("Name")> _
    Public Property p_Name() As String
        Get
            ' CType of DBNull to String throws, so a null p_Name in the row makes this getter
            ' throw instead of returning Nothing.
            Return CType(CurrentRow("p_Name"), String)
        End Get
        Set(ByVal value As String)
            CurrentRow("p_Name") = value
        End Set
    End Property


    Public Overrides Function GetFieldEnumType() As System.Type
        Return GetType(ParentFieldNames)
    End Function

    ''' <summary>
    ''' Wraps the field security details in args typed to ParentFieldNames. OnCheckFieldSecurity
    ''' casts back to that type, so the two must keep the same type argument.
    ''' </summary>
    Protected Overrides Function CreateNewFieldSecurityEventArgs(ByVal Field As System.Enum, ByVal CustomField As String, ByVal PermissionKey As String, ByVal Perm As MicroFour.StrataFrame.Security.PermissionInfo) As CheckFieldSecurityEventArgsBase
        Return New CheckFieldSecurityEventArgs(Of ParentFieldNames)(Field, CustomField, PermissionKey, Perm)
    End Function

    ''' <summary>Fires whenever the business layer needs to check read or write security on a field.</summary>
    Public Shadows Event CheckFieldSecurity(ByVal sender As Object, ByVal e As CheckFieldSecurityEventArgs(Of ParentFieldNames))

    ''' <summary>
    ''' Raises the Shadows event, so handlers of Parent.CheckFieldSecurity get args typed to
    ''' ParentFieldNames. Args of any other type make the CType throw InvalidCastException.
    ''' </summary>
    Protected Overrides Sub OnCheckFieldSecurity(ByVal e As CheckFieldSecurityEventArgsBase)
        RaiseEvent CheckFieldSecurity(Me, CType(e, CheckFieldSecurityEventArgs(Of ParentFieldNames)))
    End Sub

#End Region

#Region "Shared Constructor (generated from GenerateBusinessObjects.wsf)"
    ''' <summary>
    ''' Runs once, before Parent is first used, and fills every shared metadata collection. The
    ''' capacities passed in are initial sizes only and do not limit the collections.
    ''' </summary>
    Shared Sub New()
        ' Capacity 8 is only a starting size. Two descriptors are added, each keyed by the same
        ' name as its column.
        _PropertyDescriptors = New PropertyDescriptorDictionary(8)

        _PropertyDescriptors.Add("p_pk", New Field_p_pk_Descriptor)

        _PropertyDescriptors.Add("p_Name", New Field_p_Name_Descriptor)

        _AllFieldsList = New System.Collections.Generic.List(Of String)(2)

        _AllFieldsList.Add("p_pk")

        _AllFieldsList.Add("p_Name")

        _FieldDbTypes = New System.Collections.Generic.Dictionary(Of String, System.Data.DbType)(2)

        _FieldDbTypes.Add("p_pk", System.Data.DbType.Int32)

        _FieldDbTypes.Add("p_Name", System.Data.DbType.AnsiString)

        ' This dictionary holds three entries where the others hold two, because CUSTOM_FIELD also
        ' gets a name here.
        _FieldEnums = New BusinessLayerFieldEnumDictionary(3)

        _FieldEnums.Add("p_pk", ParentFieldNames.p_pk)

        _FieldEnums.Add("p_Name", ParentFieldNames.p_Name)

        _FieldEnums.Add("CUSTOM_FIELD", ParentFieldNames.CUSTOM_FIELD)

        _FieldLengths = New System.Collections.Generic.Dictionary(Of String, Integer)(2)

        _FieldLengths.Add("p_pk", 4)

        _FieldLengths.Add("p_Name", 50)

        _FieldNativeDbTypes = New System.Collections.Generic.Dictionary(Of String, Integer)(2)

        ' The dictionary holds Integer, so the SqlDbType members are stored as their numeric
        ' values. p_pk is Int with length 4 and p_Name is VarChar with length 50.
        _FieldNativeDbTypes.Add("p_pk", System.Data.SqlDbType.Int)

        _FieldNativeDbTypes.Add("p_Name", System.Data.SqlDbType.VarChar)

        ' Left empty, so no field of Parent has a permission key.
        _FieldPermissionKeys = New System.Collections.Generic.Dictionary(Of String, String)(2)

    End Sub

#End Region

#Region "TypeDescriptor Program (generated from GenerateBusinessObjects.wsf)"

    Private Shared _AreCustomDescriptorsEvaluated As Boolean = False

    Protected Overrides ReadOnly Property AreCustomDescriptorsEvaluated() As Boolean
        Get
            ' Returns the value as it was before this read, then marks it evaluated. Because the
            ' flag is shared, the first read by any Parent gives False and every later read gives
            ' True.
            AreCustomDescriptorsEvaluated = _AreCustomDescriptorsEvaluated
            _AreCustomDescriptorsEvaluated = True
        End Get
    End Property

    Private Shared _ComponentType As Type = GetType(Parent)
    Private Shared _PropertyDescriptors As PropertyDescriptorDictionary

    ''' <summary>
    ''' Exposes p_pk through the ComponentModel descriptor API by calling the typed property. Reads
    ''' and writes therefore go through CurrentRow, the same as direct property access, and the
    ''' component must be a Parent or the cast throws.
    ''' </summary>
    Private Class Field_p_pk_Descriptor
        Inherits FieldPropertyDescriptor

        Private _PropertyType As Type

        Public Sub New()
            MyBase.New("p_pk")
            _PropertyType = GetType(Integer)
        End Sub

        Public Overrides Function GetValue(ByVal component As Object) As Object
            Return CType(component, Parent).p_pk
        End Function

        Public Overrides Sub SetValue(ByVal component As Object, ByVal Value As Object)
            ' CInt converts the incoming value, so the String "12" stores 12 and Nothing stores 0.
            ' Text that is not a number throws.
            CType(component, Parent).p_pk = CInt(Value)
        End Sub

        Public Overrides ReadOnly Property PropertyType() As System.Type
            Get
                Return _PropertyType
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentType() As System.Type
            Get
                Return Parent._ComponentType
            End Get
        End Property

    End Class

    Private Class Field_p_Name_Descriptor
        Inherits FieldPropertyDescriptor

        Private _PropertyType As Type

        Public Sub New()
            MyBase.New("p_Name")
            _PropertyType = GetType(String)
        End Sub

        Public Overrides Function GetValue(ByVal component As Object) As Object
            Return CType(component, Parent).p_Name
        End Function

        Public Overrides Sub SetValue(ByVal component As Object, ByVal Value As Object)
            CType(component, Parent).p_Name = CStr(Value)
        End Sub

        Public Overrides ReadOnly Property PropertyType() As System.Type
            Get
                Return _PropertyType
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentType() As System.Type
            Get
                Return Parent._ComponentType
            End Get
        End Property

    End Class

    Protected Overrides ReadOnly Property PropertyDescriptors() As PropertyDescriptorDictionary
        Get
            Return _PropertyDescriptors
        End Get
    End Property

#End Region

#Region "Constructors (generated from GenerateBusinessObjects.wsf)"

    ''' <summary>
    ''' Every constructor ends with AddHandlers. A Parent made in code, by the designer or by
    ''' deserialization therefore has the rule and default-value handlers attached.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        ' This call is required by the Component Designer.
        InitializeComponent()

        AddHandlers()
    End Sub


    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        ' Adding itself to the container ties this object's disposal to that container. A Nothing
        ' container makes Container.Add throw NullReferenceException.
        MyBase.New()

        'Required for Windows.Forms Class Composition Designer support
        Container.Add(Me)

        ' This call is required by the Component Designer.
        InitializeComponent()

        AddHandlers()
    End Sub


    ''' <summary>
    ''' Runs when a Parent is deserialized. Like the other constructors, it creates a new designer
    ''' container and attaches the handlers.
    ''' </summary>
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)

        ' This call is required by the Component Designer.
        InitializeComponent()

        AddHandlers()
    End Sub

#End Region

#Region "Add Handlers (generated from GenerateBusinessObjects.wsf)"

    ''' <summary>
    ''' Each constructor calls this once per instance. Calling it again would attach both handlers a
    ''' second time, and each would then run twice per event.
    ''' </summary>
    Private Sub AddHandlers()
        AddHandler CheckRulesOnCurrentRow, AddressOf Parent_CheckRulesOnCurrentRow
        AddHandler SetDefaultValues, AddressOf Parent_SetDefaultValues
    End Sub

#End Region

#Region "Event Handlers (generated from GenerateBusinessObjects.wsf)"

    ''' <summary>
    ''' Put field validation for the current row in this handler.
    ''' </summary>
    Private Sub Parent_CheckRulesOnCurrentRow(ByVal e As CheckRulesEventArgs)

    End Sub

    ''' <summary>
    ''' Put default values for a new row in this handler.
    ''' </summary>
    Private Sub Parent_SetDefaultValues()

    End Sub

#End Region

End Class
