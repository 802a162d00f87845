''' <summary>
''' Child2 maps rows of the Child_2 table in schema dbo of the database keyed "TranTestDB" onto
''' typed properties that read and write the base class's CurrentRow. Metadata about the three
''' columns (names, DbTypes, lengths, native SQL types, enum members, property descriptors) lives in
''' Shared fields that Shared Sub New fills once, and every instance hands out those same
''' collections. Each of the three constructors calls InitializeComponent, which links c2_p_pk to
''' the parent's p_pk through ParentRelationship, and then AddHandlers, which wires the rule and
''' default-value events. Nested descriptor classes give data binding typed get and set access by
''' going through the public properties.
''' </summary>
<Serializable()> _
Public Class Child2
    Inherits Global.MicroFour.StrataFrame.Business.BusinessLayer

    'Component overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Only a True disposing releases the contained components; with False, only the base
        ' dispose runs.
        If disposing Then
            ' components is never assigned in this class, so it stays Nothing and this check keeps
            ' Dispose from throwing.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base class is disposed last, after this class's own resources.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim tmpRelationship As New Global.MicroFour.StrataFrame.Business.BusinessParentRelationship
        With tmpRelationship
            .ForeignKeyField = New String() {"c2_p_pk"}
            .ParentBusinessObjectType = "TransactionTest.Parent"
            .ParentPrimaryKeyField = New String() {"p_pk"}
        End With
        Me.ParentRelationship = tmpRelationship

    End Sub

    ''' <summary>
    ''' Gets or sets the Required Fields collection for this business layer.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Overrides Property RequiredFields() As Global.MicroFour.StrataFrame.Business.RequiredFieldsCollection
        Get
            Return MyBase.RequiredFields
        End Get
        Set(ByVal value As Global.MicroFour.StrataFrame.Business.RequiredFieldsCollection)
            MyBase.RequiredFields = value
        End Set
    End Property

    ''' <summary>
    ''' Hidden from the property browser and from designer serialization; InitializeComponent sets
    ''' this value in every constructor.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Overrides Property ParentRelationship() As Global.MicroFour.StrataFrame.Business.IBusinessParentRelationship
        Get
            Return MyBase.ParentRelationship
        End Get
        Set(ByVal value As Global.MicroFour.StrataFrame.Business.IBusinessParentRelationship)
            MyBase.ParentRelationship = value
        End Set
    End Property

    ''' <summary>
    ''' Lists the same three columns, in the same order, as CreateTableSchema and _AllFieldsList; a
    ''' new column has to be added in each of them.
    ''' </summary>
    Protected Overrides ReadOnly Property AllFieldNames() As String
        Get
            Return "[c2_pk],[c2_p_pk],[c2_Name]"
        End Get
    End Property

    ''' <summary>
    ''' Together with TableName and TableSchema this resolves to the table dbo.Child_2 in the
    ''' database keyed "TranTestDB".
    ''' </summary>
    Public Overrides ReadOnly Property Database() As String
        Get
            Return "TranTestDB"
        End Get
    End Property

    ''' <summary>
    ''' Returns the Shared array itself, so changing an element would change the key list for every
    ''' Child2 instance.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFields() As String()
        Get
            Return _PrimaryKeyFields
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return "Child_2"
        End Get
    End Property

    Public Overrides ReadOnly Property TableSchema() As String
        Get
            Return "dbo"
        End Get
    End Property

    ''' <summary>
    ''' Column types line up with _FieldDbTypes: Int32 for both keys and String for the AnsiString
    ''' name.
    ''' </summary>
    Protected Overrides Function CreateTableSchema() As System.Data.DataColumn()
        ' In VB, tmpColumns(2) declares three elements, indices 0 to 2, one per column.
        Dim tmpColumns(2) As System.Data.DataColumn
        tmpColumns(0) = New System.Data.DataColumn("c2_pk", GetType(System.Int32))
        tmpColumns(1) = New System.Data.DataColumn("c2_p_pk", GetType(System.Int32))
        tmpColumns(2) = New System.Data.DataColumn("c2_Name", GetType(System.String))
        Return tmpColumns
    End Function


    ''' <summary>
    ''' Overloads taking Child2FieldNames let rule code name a field by enum member instead of a
    ''' string; both forward unchanged to the base.
    ''' </summary>
    Protected Overloads Sub AddBrokenRule(ByVal Field As Child2FieldNames, ByVal ErrorMessage As String)

        MyBase.AddBrokenRule(Field, ErrorMessage)

    End Sub


    Protected Overloads Sub AddBrokenRule(ByVal FieldName As String, ByVal ErrorMessage As String)

        MyBase.AddBrokenRule(FieldName, ErrorMessage)

    End Sub


    ''' <summary>
    ''' Same forwarding as AddBrokenRule, except ErrorMessageKey is passed through instead of
    ''' message text.
    ''' </summary>
    Protected Overloads Sub AddBrokenRuleByKey(ByVal Field As Child2FieldNames, ByVal ErrorMessageKey As String)

        MyBase.AddBrokenRuleByKey(Field, ErrorMessageKey)

    End Sub


    Protected Overloads Sub AddBrokenRuleByKey(ByVal FieldName As String, ByVal ErrorMessageKey As String)

        MyBase.AddBrokenRuleByKey(FieldName, ErrorMessageKey)

    End Sub


    ''' <summary>
    ''' This and the following metadata getters return Shared collections built in Shared Sub New,
    ''' so all instances share one copy.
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

    Public Overrides ReadOnly Property FieldEnums() As Global.MicroFour.StrataFrame.Business.BusinessLayerFieldEnumDictionary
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

    ''' <summary>
    ''' _FieldPermissionKeys is created empty, so no field has a permission key unless an entry is
    ''' added elsewhere.
    ''' </summary>
    Public Overrides ReadOnly Property FieldPermissionKeys() As System.Collections.Generic.Dictionary(Of String, String)
        Get
            Return _FieldPermissionKeys
        End Get
    End Property

    <System.ComponentModel.Description("Primary key.")> _
    <System.ComponentModel.Browsable(False)> _
    <Global.MicroFour.StrataFrame.UI.Windows.Forms.BusinessFieldDisplayInEditor()> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property c2_pk() As Integer
        Get
            ' CInt throws InvalidCastException if the column holds DBNull, so this getter needs a
            ' value in the current row.
            Return CInt(CurrentRow("c2_pk"))
        End Get
        Set(ByVal Value As Integer)
            CurrentRow("c2_pk") = Value
        End Set
    End Property

    <System.ComponentModel.Description("Parent foreign key")> _
    <Global.MicroFour.StrataFrame.UI.Windows.Forms.BusinessFieldDisplayInEditor()> _
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property c2_p_pk() As Integer
        Get
            Return CInt(CurrentRow("c2_p_pk"))
        End Get
        Set(ByVal Value As Integer)
            ' The value written here is the foreign key that ParentRelationship matches against
            ' the parent's p_pk.
            CurrentRow("c2_p_pk") = Value
        End Set
    End Property

    <System.ComponentModel.Description("Name")> _
    <Global.MicroFour.StrataFrame.UI.Windows.Forms.BusinessFieldDisplayInEditor()> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property c2_Name() As String
        Get
            ' CStr also throws on DBNull, so a Null name in the row fails here instead of
            ' returning Nothing.
            Return CStr(CurrentRow("c2_Name"))
        End Get
        Set(ByVal Value As String)
            CurrentRow("c2_Name") = Value
        End Set
    End Property


    ''' <summary>
    ''' Members take the default values 0 to 3; only the first three match columns, while
    ''' CUSTOM_FIELD appears just in _FieldEnums.
    ''' </summary>
    Public Enum Child2FieldNames
        c2_pk
        c2_p_pk
        c2_Name
        CUSTOM_FIELD
    End Enum


    ''' <summary>
    ''' Gives the base class the enum type used to map field names to Child2FieldNames members.
    ''' </summary>
    Public Overrides Function GetFieldEnumType() As System.Type
        Return GetType(Child2FieldNames)
    End Function

    Protected Overrides Function CreateNewFieldSecurityEventArgs(ByVal Field As System.Enum, ByVal CustomField As String, ByVal PermissionKey As String, ByVal Perm As Global.MicroFour.StrataFrame.Security.PermissionInfo) As Global.MicroFour.StrataFrame.Business.CheckFieldSecurityEventArgsBase
        ' Builds args typed with Child2FieldNames, so handlers of CheckFieldSecurity receive a
        ' typed field.
        Return New Global.MicroFour.StrataFrame.Business.CheckFieldSecurityEventArgs(Of Child2FieldNames)(Field, CustomField, PermissionKey, Perm)
    End Function

    Public Event CheckFieldSecurity(ByVal sender As Object, ByVal e As Global.MicroFour.StrataFrame.Business.CheckFieldSecurityEventArgs(Of Child2FieldNames))

    Protected Overrides Sub OnCheckFieldSecurity(ByVal e As Global.MicroFour.StrataFrame.Business.CheckFieldSecurityEventArgsBase)
        ' The cast succeeds for args made by CreateNewFieldSecurityEventArgs; args of any other
        ' type would throw InvalidCastException here.
        RaiseEvent CheckFieldSecurity(Me, CType(e, Global.MicroFour.StrataFrame.Business.CheckFieldSecurityEventArgs(Of Child2FieldNames)))
    End Sub

    Private Shared _PrimaryKeyFields As String() = New String() {"c2_pk"}

    Private Shared _AllFieldsList As Global.System.Collections.Generic.List(Of String)
    Private Shared _FieldDbTypes As Global.System.Collections.Generic.Dictionary(Of String, Global.System.Data.DbType)
    Private Shared _FieldEnums As Global.MicroFour.StrataFrame.Business.BusinessLayerFieldEnumDictionary
    Private Shared _FieldLengths As Global.System.Collections.Generic.Dictionary(Of String, Integer)
    Private Shared _FieldNativeDbTypes As Global.System.Collections.Generic.Dictionary(Of String, Integer)
    Private Shared _FieldPermissionKeys As Global.System.Collections.Generic.Dictionary(Of String, String)

    ''' <summary>
    ''' Reading this property has a side effect: the first read from any instance returns False and
    ''' sets the Shared flag, so every later read returns True.
    ''' </summary>
    Protected Overrides ReadOnly Property AreCustomDescriptorsEvaluated() As Boolean
        Get
            Dim alreadyEvaluated As Boolean = _AreCustomDescriptorsEvaluated
            _AreCustomDescriptorsEvaluated = True
            Return alreadyEvaluated
        End Get
    End Property


    ''' <summary>
    ''' Shared across all Child2 instances, which is what makes the evaluation happen once per type,
    ''' not once per object.
    ''' </summary>
    Private Shared _AreCustomDescriptorsEvaluated As Boolean = False

    Private Shared _PropertyDescriptors As Global.MicroFour.StrataFrame.Business.PropertyDescriptorDictionary
    ''' <summary>
    ''' Read by the nested descriptors' ComponentType, which all report Child2.
    ''' </summary>
    Private Shared _ComponentType As System.Type = GetType(Child2)

    Protected Overrides ReadOnly Property PropertyDescriptors() As Global.MicroFour.StrataFrame.Business.PropertyDescriptorDictionary
        Get
            Return _PropertyDescriptors
        End Get
    End Property

    Shared Sub New()
        ' Capacity 8 only presizes the dictionary; three descriptors are added.
        _PropertyDescriptors = New Global.MicroFour.StrataFrame.Business.PropertyDescriptorDictionary(8)
        _PropertyDescriptors.Add("c2_pk", New Field_c2_pk_Descriptor())
        _PropertyDescriptors.Add("c2_p_pk", New Field_c2_p_pk_Descriptor())
        _PropertyDescriptors.Add("c2_Name", New Field_c2_Name_Descriptor())

        _AllFieldsList = New Global.System.Collections.Generic.List(Of String)(3)
        _AllFieldsList.Add("c2_pk")
        _AllFieldsList.Add("c2_p_pk")
        _AllFieldsList.Add("c2_Name")

        _FieldDbTypes = New Global.System.Collections.Generic.Dictionary(Of String, Global.System.Data.DbType)(3)
        _FieldDbTypes.Add("c2_pk", Global.System.Data.DbType.Int32)
        _FieldDbTypes.Add("c2_p_pk", Global.System.Data.DbType.Int32)
        _FieldDbTypes.Add("c2_Name", Global.System.Data.DbType.AnsiString)

        ' Four entries, one more than the columns, because CUSTOM_FIELD gets a name too.
        _FieldEnums = New Global.MicroFour.StrataFrame.Business.BusinessLayerFieldEnumDictionary(4)
        _FieldEnums.Add("c2_pk", Child2FieldNames.c2_pk)
        _FieldEnums.Add("c2_p_pk", Child2FieldNames.c2_p_pk)
        _FieldEnums.Add("c2_Name", Child2FieldNames.c2_Name)
        _FieldEnums.Add("CUSTOM_FIELD", Child2FieldNames.CUSTOM_FIELD)

        _FieldLengths = New Global.System.Collections.Generic.Dictionary(Of String, Integer)(3)
        ' Lengths of 4 match the four bytes of an Int32; c2_Name allows 50.
        _FieldLengths.Add("c2_pk", 4)
        _FieldLengths.Add("c2_p_pk", 4)
        _FieldLengths.Add("c2_Name", 50)

        _FieldNativeDbTypes = New Global.System.Collections.Generic.Dictionary(Of String, Integer)(3)
        ' SqlDbType members are stored as their Integer values because the dictionary holds
        ' Integer.
        _FieldNativeDbTypes.Add("c2_pk", Global.System.Data.SqlDbType.Int)
        _FieldNativeDbTypes.Add("c2_p_pk", Global.System.Data.SqlDbType.Int)
        ' VarChar agrees with the AnsiString DbType and the length of 50 given for c2_Name.
        _FieldNativeDbTypes.Add("c2_Name", Global.System.Data.SqlDbType.VarChar)

        _FieldPermissionKeys = New Global.System.Collections.Generic.Dictionary(Of String, String)(3)
    End Sub


    ''' <summary>
    ''' Each descriptor casts the component to Child2 and goes through the typed property, so values
    ''' come from CurrentRow; a component of any other type throws InvalidCastException.
    ''' </summary>
    Private Class Field_c2_pk_Descriptor
        Inherits Global.MicroFour.StrataFrame.Business.FieldPropertyDescriptor
        Public Sub New()
            MyBase.New("c2_pk")
        End Sub

        Private _PropertyType As Global.System.Type = GetType(Global.System.Int32)
        Public Overrides Function GetValue(ByVal component As Object) As Object
            Return CType(component, Child2).c2_pk
        End Function

        Public Overrides Sub SetValue(ByVal component As Object, ByVal Value As Object)
            ' CType converts Value by VB rules: Nothing becomes 0 and the string "7" becomes 7,
            ' while DBNull or non-numeric text throws.
            CType(component, Child2).c2_pk = CType(Value, Global.System.Int32)
        End Sub

        Public Overrides ReadOnly Property PropertyType() As Global.System.Type
            Get
                Return _PropertyType
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentType() As Global.System.Type
            Get
                Return _ComponentType
            End Get
        End Property

    End Class
    Private Class Field_c2_p_pk_Descriptor
        Inherits Global.MicroFour.StrataFrame.Business.FieldPropertyDescriptor
        Public Sub New()
            MyBase.New("c2_p_pk")
        End Sub

        Private _PropertyType As Global.System.Type = GetType(Global.System.Int32)
        Public Overrides Function GetValue(ByVal component As Object) As Object
            Return CType(component, Child2).c2_p_pk
        End Function

        Public Overrides Sub SetValue(ByVal component As Object, ByVal Value As Object)
            CType(component, Child2).c2_p_pk = CType(Value, Global.System.Int32)
        End Sub

        Public Overrides ReadOnly Property PropertyType() As Global.System.Type
            Get
                Return _PropertyType
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentType() As Global.System.Type
            Get
                Return _ComponentType
            End Get
        End Property

    End Class
    Private Class Field_c2_Name_Descriptor
        Inherits Global.MicroFour.StrataFrame.Business.FieldPropertyDescriptor
        Public Sub New()
            MyBase.New("c2_Name")
        End Sub

        Private _PropertyType As Global.System.Type = GetType(Global.System.String)
        Public Overrides Function GetValue(ByVal component As Object) As Object
            Return CType(component, Child2).c2_Name
        End Function

        Public Overrides Sub SetValue(ByVal component As Object, ByVal Value As Object)
            ' Non-string values are converted, for example 5 becomes "5"; Nothing stays Nothing.
            CType(component, Child2).c2_Name = CType(Value, Global.System.String)
        End Sub

        Public Overrides ReadOnly Property PropertyType() As Global.System.Type
            Get
                Return _PropertyType
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentType() As Global.System.Type
            Get
                Return _ComponentType
            End Get
        End Property

    End Class

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        AddHandlers()

    End Sub


    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        ' Container.Add runs before InitializeComponent, so a Nothing Container throws before any
        ' setup is done.
        MyBase.New()
        'Required for Windows.Forms Class Composition Designer support
        Container.Add(Me)
        InitializeComponent()

        AddHandlers()

    End Sub


    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        ' After the base restores serialized state, ParentRelationship and the event handlers are
        ' set again just as in the other constructors.
        MyBase.New(info, context)

        InitializeComponent()

        AddHandlers()

    End Sub


    ''' <summary>
    ''' Called once by each constructor; a second call would attach each handler twice and run it
    ''' twice per event.
    ''' </summary>
    Private Sub AddHandlers()

        AddHandler Me.CheckRulesOnCurrentRow, AddressOf Me.Child2_CheckRulesOnCurrentRow
        AddHandler Me.SetDefaultValues, AddressOf Me.Child2_SetDefaultValues

    End Sub

    ''' <summary>
    ''' Its body is empty, so checking rules on the current row adds no broken rules from this
    ''' class.
    ''' </summary>
    Private Sub Child2_CheckRulesOnCurrentRow(ByVal e As Global.MicroFour.StrataFrame.Business.CheckRulesEventArgs)
    End Sub

    ''' <summary>
    ''' Its body is empty, so no default values are put into new rows from this class.
    ''' </summary>
    Private Sub Child2_SetDefaultValues()

    End Sub

End Class
