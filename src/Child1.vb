Imports MicroFour.StrataFrame.Business

''' <summary>
''' This attribute works with the protected serialization constructor below, which restores the
''' instance through the base class.
''' </summary>
<Serializable()> _
Public Class Child1
    Inherits BusinessLayer

    ''' <summary>
    ''' CUSTOM_FIELD has no column. It appears only in _FieldEnums, never in the schema, field list,
    ''' types or lengths. The other names must match the column names exactly, because the metadata
    ''' dictionaries are keyed by those strings.
    ''' </summary>
    Public Enum Child1FieldNames
        c1_pk
        c1_p_pk
        c1_Name
        CUSTOM_FIELD
    End Enum

#Region "Component Designer generated code"

'Do not modify the content of this region. If you do, you will lose any changes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer


    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub InitializeComponent()
        Dim tmpRelationship = New BusinessParentRelationship()
        With tmpRelationship
            .ForeignKeyField = New String() {"c1_p_pk"}
            .ParentBusinessObjectType = "TransactionTest.Parent"
            .ParentPrimaryKeyField = New String() {"p_pk"}

        End With

        Me.ParentRelationship = tmpRelationship


    End Sub

    ''' <summary><p>Indicates what fields are considered required fields for the current business object.
    ''' Not all business objects have required fields.</p>
    ''' <p>Although this property is settable, required fields should only be set once 
    ''' (usually when the form designer code initializes) since resetting the values to upper case will clear
    ''' out any user changes which may have been made.</p></summary>
    ''' <value>The collection of String values with each value being an uppercase required field name.</value>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Overrides Property RequiredFields() As RequiredFieldsCollection
        Get
            Return MyBase.RequiredFields
        End Get
        Set(ByVal value As RequiredFieldsCollection)
            MyBase.RequiredFields = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Overrides Property ParentRelationship() As IBusinessParentRelationship
        Get
            Return MyBase.ParentRelationship
        End Get
        Set(ByVal value As IBusinessParentRelationship)
            MyBase.ParentRelationship = value
        End Set
    End Property
#End Region

#Region "Table Schema (generated from GenerateBusinessObjects.wsf)"

    ''' <summary>The comma delimited string containing all of the field names for this table schema
    ''' formatted ready for a select statement</summary>
    Protected Overrides ReadOnly Property AllFieldNames As String
        Get
            ' This list must name the same three columns as CreateTableSchema and _AllFieldsList.
            ' The brackets quote each name as a SQL Server identifier.
            Return "[c1_pk],[c1_p_pk],[c1_Name]"
        End Get
    End Property

    Public Overrides ReadOnly Property Database() As String
        Get
            Return "TranTestDB"
        End Get
    End Property

    ''' <summary>
    ''' The same shared array is returned to every caller and instance. Changing an element changes
    ''' the primary key for every Child1.
    ''' </summary>
    Private Shared _PrimaryKeyFields() As String = New String() {"c1_pk"}

    Public Overrides ReadOnly Property PrimaryKeyFields() As String()
        Get
            Return _PrimaryKeyFields
        End Get
    End Property


    Public Overrides ReadOnly Property TableName() As String
        Get
            Return "Child_1"
        End Get
    End Property

    Public Overrides ReadOnly Property TableSchema() As String
        Get
            Return "dbo"
        End Get
    End Property

    ''' <summary>
    ''' Creates the table schema for this object and returns a DataColumn array which represents 
    ''' the table schema.
    ''' </summary>
    ''' <remarks>This method is highly unoptimized.  This method should only be called once for
    ''' each object type and cached for future resuse.</remarks>
    Protected Overrides Function CreateTableSchema() As System.Data.DataColumn()
        ' In Visual Basic, the (2) is the upper bound, not the count. This array holds three
        ' columns, indexes 0 to 2.
        Dim tmpColumns(2) As System.Data.DataColumn
        tmpColumns(0) = New System.Data.DataColumn("c1_pk", GetType(System.Int32))
        tmpColumns(1) = New System.Data.DataColumn("c1_p_pk", GetType(System.Int32))
        tmpColumns(2) = New System.Data.DataColumn("c1_Name", GetType(System.String))

        Return tmpColumns
    End Function

#End Region

#Region "Broken Rule Methods"

    ''' <summary>Adds a broken rule to the broken rule collection and sets the state of the record to invalid.</summary>
    ''' <param name="Field">The enum value for the field to associate with this broken rule.</param>
    ''' <param name="ErrorMessage">The exact error message to assciate with this broken rule.</param>
    ''' <remarks>Use the AddBrokenRuleByKey to add localizable broken rule messages.</remarks>
    Protected Overloads Sub AddBrokenRule(ByVal Field As Child1FieldNames, ByVal ErrorMessage As String)
        ' The enum overload lets callers name a field without a string typo. It passes the enum to
        ' the base overload unchanged.
        MyBase.AddBrokenRule(Field, ErrorMessage)
    End Sub


    ''' <summary>Adds a broken rule to the broken rule collection and sets the state of the record to invalid.</summary>
    ''' <param name="FieldName">The field name to associate with this broken rule.</param>
    ''' <param name="ErrorMessage">The exact error message to assciate with this broken rule.</param>
    ''' <remarks>Use the AddBrokenRuleByKey to add localizable broken rule messages.</remarks>
    Protected Overloads Sub AddBrokenRule(ByVal FieldName As String, ByVal ErrorMessage As String)
        MyBase.AddBrokenRule(FieldName, ErrorMessage)
    End Sub

    ''' <summary>Adds a broken rule to the broken rule collection and sets the state of the record to invalid.</summary>
    ''' <param name="Field">The enum value for the field to associate with this broken rule.</param>
    ''' <param name="ErrorMessageKey">The message key used to look up the message from the Localization class.</param>
    ''' <remarks>Use the AddBrokenRule method if you want to pass the exact message on the broken rule.</remarks>
    Protected Overloads Sub AddBrokenRuleByKey(ByVal Field As Child1FieldNames, ByVal ErrorMessageKey As String)
        MyBase.AddBrokenRuleByKey(Field, ErrorMessageKey)
    End Sub


    ''' <summary>Adds a broken rule to the broken rule collection and sets the state of the record to invalid.</summary>
    ''' <param name="FieldName">The field name to associate with this broken rule.</param>
    ''' <param name="ErrorMessageKey">The message key used to look up the message from the Localization class.</param>
    ''' <remarks>Use the AddBrokenRule method if you want to pass the exact message on the broken rule.</remarks>
    Protected Overloads Sub AddBrokenRuleByKey(ByVal FieldName As String, ByVal ErrorMessageKey As String)
        MyBase.AddBrokenRuleByKey(FieldName, ErrorMessageKey)
    End Sub


#End Region


#Region "Metadata (generated from GenerateBusinessObjects.wsf)"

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


    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <MicroFour.StrataFrame.UI.Windows.Forms.BusinessFieldDisplayInEditorAttribute(), System.ComponentModel.Description("Primary key")> _
    Public Property c1_pk() As Integer
        Get
            ' If the column holds DBNull, this cast throws InvalidCastException. The column must
            ' be filled before the property is read.
            Return CType(CurrentRow("c1_pk"), Integer)
        End Get
        Set(ByVal value As Integer)
            CurrentRow("c1_pk") = value
        End Set
    End Property

    <MicroFour.StrataFrame.UI.Windows.Forms.BusinessFieldDisplayInEditorAttribute()> _
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System. _
      ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Description("Parent foreign key")> _
    Public Property c1_p_pk() As Integer
        Get
            Return CType(CurrentRow("c1_p_pk"), Integer)
        End Get
        Set(ByVal value As Integer)
            CurrentRow("c1_p_pk") = value
        End Set
    End Property

    <MicroFour.StrataFrame.UI.Windows.Forms.BusinessFieldDisplayInEditorAttribute()> _
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System. _
      ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Description("Name")> _
    Public Property c1_Name() As String
        Get
            ' A DBNull name also throws on this conversion, not only a missing value.
            Return CType(CurrentRow("c1_Name"), String)
        End Get
        Set(ByVal value As String)
            CurrentRow("c1_Name") = value
        End Set
    End Property


    Public Overrides Function GetFieldEnumType() As System.Type
        Return GetType(Child1FieldNames)
    End Function

    Protected Overrides Function CreateNewFieldSecurityEventArgs(ByVal Field As System.Enum, ByVal CustomField As String, ByVal PermissionKey As String, ByVal Perm As MicroFour.StrataFrame.Security.PermissionInfo) As CheckFieldSecurityEventArgsBase
        ' The args are built with the Child1FieldNames type argument. OnCheckFieldSecurity depends
        ' on this for its cast to succeed.
        Return New CheckFieldSecurityEventArgs(Of Child1FieldNames)(Field, CustomField, PermissionKey, Perm)
    End Function

    ''' <summary>Fires whenever the business layer needs to check read or write security on a field.</summary>
    Public Shadows Event CheckFieldSecurity(ByVal sender As Object, ByVal e As CheckFieldSecurityEventArgs(Of Child1FieldNames))

    Protected Overrides Sub OnCheckFieldSecurity(ByVal e As CheckFieldSecurityEventArgsBase)
        ' This cast only succeeds for args created by CreateNewFieldSecurityEventArgs above. Args
        ' of any other type throw InvalidCastException here.
        RaiseEvent CheckFieldSecurity(Me, CType(e, CheckFieldSecurityEventArgs(Of Child1FieldNames)))
    End Sub

#End Region

#Region "Shared Constructor (generated from GenerateBusinessObjects.wsf)"
    ''' <summary>
    ''' This runs once per type, before the first Child1 is created. Every instance then shares the
    ''' dictionaries and descriptors built here. The capacities are only starting sizes: 8
    ''' descriptors are reserved but 3 are added, and the enum dictionary gets 4 because it includes
    ''' CUSTOM_FIELD.
    ''' </summary>
    Shared Sub New()
        _PropertyDescriptors = New PropertyDescriptorDictionary(8)

        _PropertyDescriptors.Add("c1_pk", New Field_c1_pk_Descriptor)

        _PropertyDescriptors.Add("c1_p_pk", New Field_c1_p_pk_Descriptor)

        _PropertyDescriptors.Add("c1_Name", New Field_c1_Name_Descriptor)

        'metadata
        ' Initialize datatypes and field names dictionary
        ' Initialize permission key list
        _AllFieldsList = New System.Collections.Generic.List(Of String)(3)

        _AllFieldsList.Add("c1_pk")

        _AllFieldsList.Add("c1_p_pk")

        _AllFieldsList.Add("c1_Name")

        _FieldDbTypes = New System.Collections.Generic.Dictionary(Of String, System.Data.DbType)(3)

        _FieldDbTypes.Add("c1_pk", System.Data.DbType.Int32)

        _FieldDbTypes.Add("c1_p_pk", System.Data.DbType.Int32)

        ' AnsiString is the non-Unicode string type. Its 50 in _FieldLengths is the maximum
        ' character count for c1_Name.
        _FieldDbTypes.Add("c1_Name", System.Data.DbType.AnsiString)

        _FieldEnums = New BusinessLayerFieldEnumDictionary(4)

        _FieldEnums.Add("c1_pk", Child1FieldNames.c1_pk)

        _FieldEnums.Add("c1_p_pk", Child1FieldNames.c1_p_pk)

        _FieldEnums.Add("c1_Name", Child1FieldNames.c1_Name)

        _FieldEnums.Add("CUSTOM_FIELD", Child1FieldNames.CUSTOM_FIELD)

        _FieldLengths = New System.Collections.Generic.Dictionary(Of String, Integer)(3)

        ' The 4 for each key matches the 4 bytes of an Int32.
        _FieldLengths.Add("c1_pk", 4)

        _FieldLengths.Add("c1_p_pk", 4)

        _FieldLengths.Add("c1_Name", 50)

        _FieldNativeDbTypes = New System.Collections.Generic.Dictionary(Of String, Integer)(3)

        _FieldNativeDbTypes.Add("c1_pk", System.Data.SqlDbType.Int)

        _FieldNativeDbTypes.Add("c1_p_pk", System.Data.SqlDbType.Int)

        _FieldNativeDbTypes.Add("c1_Name", System.Data.SqlDbType.VarChar)

        ' No keys are added, so this dictionary stays empty and no field carries a permission key.
        _FieldPermissionKeys = New System.Collections.Generic.Dictionary(Of String, String)(3)

    End Sub

#End Region

#Region "TypeDescriptor Program (generated from GenerateBusinessObjects.wsf)"

    Private Shared _AreCustomDescriptorsEvaluated As Boolean = False

    Protected Overrides ReadOnly Property AreCustomDescriptorsEvaluated() As Boolean
        Get
            ' The getter returns the previous value and then sets the flag. The first read across
            ' all instances returns False, and every later read returns True.
            AreCustomDescriptorsEvaluated = _AreCustomDescriptorsEvaluated
            _AreCustomDescriptorsEvaluated = True
        End Get
    End Property

    ''' <summary>
    ''' The shared field initializers run before the body of the shared constructor. So
    ''' _ComponentType is already set when the descriptors are created.
    ''' </summary>
    Private Shared _ComponentType As Type = GetType(Child1)
    Private Shared _PropertyDescriptors As PropertyDescriptorDictionary

    ''' <summary>
    ''' Each descriptor reads and writes through the typed property, so its values follow the same
    ''' casts as the property.
    ''' </summary>
    Private Class Field_c1_pk_Descriptor
        Inherits FieldPropertyDescriptor

        Private _PropertyType As Type

        Public Sub New()
            MyBase.New("c1_pk")
            _PropertyType = GetType(Integer)
        End Sub

        Public Overrides Function GetValue(ByVal component As Object) As Object
            Return CType(component, Child1).c1_pk
        End Function

        Public Overrides Sub SetValue(ByVal component As Object, ByVal Value As Object)
            ' CInt turns Nothing into 0, but it throws for DBNull or text that is not numeric.
            CType(component, Child1).c1_pk = CInt(Value)
        End Sub

        Public Overrides ReadOnly Property PropertyType() As System.Type
            Get
                Return _PropertyType
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentType() As System.Type
            Get
                ' All three descriptors report the one shared type, Child1.
                Return Child1._ComponentType
            End Get
        End Property

    End Class

    Private Class Field_c1_p_pk_Descriptor
        Inherits FieldPropertyDescriptor

        Private _PropertyType As Type

        Public Sub New()
            MyBase.New("c1_p_pk")
            _PropertyType = GetType(Integer)
        End Sub

        Public Overrides Function GetValue(ByVal component As Object) As Object
            Return CType(component, Child1).c1_p_pk
        End Function

        Public Overrides Sub SetValue(ByVal component As Object, ByVal Value As Object)
            CType(component, Child1).c1_p_pk = CInt(Value)
        End Sub

        Public Overrides ReadOnly Property PropertyType() As System.Type
            Get
                Return _PropertyType
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentType() As System.Type
            Get
                Return Child1._ComponentType
            End Get
        End Property

    End Class

    Private Class Field_c1_Name_Descriptor
        Inherits FieldPropertyDescriptor

        Private _PropertyType As Type

        Public Sub New()
            MyBase.New("c1_Name")
            _PropertyType = GetType(String)
        End Sub

        Public Overrides Function GetValue(ByVal component As Object) As Object
            Return CType(component, Child1).c1_Name
        End Function

        Public Overrides Sub SetValue(ByVal component As Object, ByVal Value As Object)
            ' CStr(Nothing) gives Nothing, which the c1_Name setter stores as is.
            CType(component, Child1).c1_Name = CStr(Value)
        End Sub

        Public Overrides ReadOnly Property PropertyType() As System.Type
            Get
                Return _PropertyType
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentType() As System.Type
            Get
                Return Child1._ComponentType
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

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' The parent relationship is set up in InitializeComponent, which runs after the base
        ' constructor. Otherwise the base setter would overwrite the relationship.
        MyBase.New()

        ' This call is required by the Component Designer.
        InitializeComponent()

        AddHandlers()
    End Sub


    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        ' Container must not be Nothing, because Container.Add(Me) is called on it directly.
        MyBase.New()

        'Required for Windows.Forms Class Composition Designer support
        Container.Add(Me)

        ' This call is required by the Component Designer.
        InitializeComponent()

        AddHandlers()
    End Sub


    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        ' This rebuilds the parent relationship and re-adds the handlers. A deserialized instance
        ' then behaves like one built with New.
        MyBase.New(info, context)

        ' This call is required by the Component Designer.
        InitializeComponent()

        AddHandlers()
    End Sub

#End Region

#Region "Add Handlers (generated from GenerateBusinessObjects.wsf)"

    Private Sub AddHandlers()
        ' Each constructor calls this exactly once. Calling it again would attach each handler
        ' twice.
        AddHandler CheckRulesOnCurrentRow, AddressOf Child1_CheckRulesOnCurrentRow
        AddHandler SetDefaultValues, AddressOf Child1_SetDefaultValues
    End Sub

#End Region

#Region "Event Handlers (generated from GenerateBusinessObjects.wsf)"

    ''' <summary>
    ''' Put field validation for the current row in this handler.
    ''' </summary>
    Private Sub Child1_CheckRulesOnCurrentRow(ByVal e As CheckRulesEventArgs)

    End Sub

    ''' <summary>
    ''' Put default values for a new row in this handler.
    ''' </summary>
    Private Sub Child1_SetDefaultValues()

    End Sub

#End Region

End Class
