' Stand-in for the framework's MicroFour.StrataFrame.Business namespace: business objects that keep
' their rows in a DataTable and store them in SQLite (Mono.Data.Sqlite) in place of SQL Server.
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports MicroFour.StrataFrame.Data
Imports MicroFour.StrataFrame.Security
Imports Mono.Data.Sqlite

Namespace Business

    <Serializable()> _
    Public MustInherit Class BusinessLayer
        Inherits Component

        Public Event CheckRulesOnCurrentRow(ByVal e As CheckRulesEventArgs)
        Public Event SetDefaultValues()
        ' Tells the bound text boxes that another row is current.
        Friend Event CurrentRowChanged()

        Private Shared _Connection As SqliteConnection
        Private Shared _Transaction As SqliteTransaction
        ' The rows stored on the open transaction, with the state that each had before.
        Private Shared ReadOnly _SavedOnTransaction As New Dictionary(Of DataRow, DataRowState)
        Private Shared _LastTemporaryKey As Integer = 0

        Private _Table As DataTable
        Private _CurrentRow As DataRow
        Private _ParentBusinessObject As BusinessLayer
        Private ReadOnly _Children As New List(Of BusinessLayer)
        Private ReadOnly _BrokenRules As New List(Of String)

        Public Sub New()
        End Sub

        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        End Sub

        Public Property ParentContainer As ContainerControl
        Public Property SynchronizingObject As ISynchronizeInvoke
        ''' <summary>
        ''' Nothing in this stub reads RequiredFields, so a required field left empty breaks no rule
        ''' on Save. StrataFrame itself checks required fields while validating.
        ''' </summary>
        Public Overridable Property RequiredFields As New RequiredFieldsCollection()
        Public Overridable Property ParentRelationship As IBusinessParentRelationship

        Protected MustOverride ReadOnly Property AllFieldNames As String
        Public MustOverride ReadOnly Property AllFieldsList As List(Of String)
        Public MustOverride ReadOnly Property Database As String
        Public MustOverride ReadOnly Property TableName As String
        Public MustOverride ReadOnly Property TableSchema As String
        Public MustOverride ReadOnly Property PrimaryKeyFields As String()
        Protected MustOverride Function CreateTableSchema() As DataColumn()
        Public MustOverride ReadOnly Property FieldDbTypes As Dictionary(Of String, DbType)
        Public MustOverride ReadOnly Property FieldEnums As BusinessLayerFieldEnumDictionary
        Public MustOverride ReadOnly Property FieldLengths As Dictionary(Of String, Integer)
        Public MustOverride ReadOnly Property FieldNativeDbTypes As Dictionary(Of String, Integer)
        Public MustOverride ReadOnly Property FieldPermissionKeys As Dictionary(Of String, String)
        Public MustOverride Function GetFieldEnumType() As Type
        Protected MustOverride Function CreateNewFieldSecurityEventArgs(ByVal Field As System.Enum, ByVal CustomField As String, ByVal PermissionKey As String, ByVal Perm As PermissionInfo) As CheckFieldSecurityEventArgsBase
        Protected MustOverride Sub OnCheckFieldSecurity(ByVal e As CheckFieldSecurityEventArgsBase)
        Protected MustOverride ReadOnly Property AreCustomDescriptorsEvaluated As Boolean
        Protected MustOverride ReadOnly Property PropertyDescriptors As PropertyDescriptorDictionary

        Public ReadOnly Property CurrentRow As DataRow
            Get
                Return _CurrentRow
            End Get
        End Property

        ''' <summary>Setting it makes this object a child of that one.</summary>
        Public Property ParentBusinessObject As BusinessLayer
            Get
                Return _ParentBusinessObject
            End Get
            Set(ByVal value As BusinessLayer)
                If _ParentBusinessObject IsNot Nothing Then _ParentBusinessObject._Children.Remove(Me)
                _ParentBusinessObject = value
                If value IsNot Nothing Then value._Children.Add(Me)
            End Set
        End Property

        Private ReadOnly Property Table As DataTable
            Get
                If _Table Is Nothing Then
                    _Table = New DataTable(TableName)
                    _Table.Columns.AddRange(CreateTableSchema())
                End If
                Return _Table
            End Get
        End Property

        ' A single integer primary key is numbered by the database.
        Private ReadOnly Property IsAutoIncrementKey As Boolean
            Get
                Return PrimaryKeyFields.Length = 1 AndAlso Table.Columns(PrimaryKeyFields(0)).DataType Is GetType(Integer)
            End Get
        End Property

        Friend Function FieldDescriptor(ByVal field As String) As PropertyDescriptor
            Return PropertyDescriptors(field)
        End Function

        Private Function UnsavedRows() As List(Of DataRow)
            Return Table.Rows.Cast(Of DataRow)().Where(Function(row) row.RowState = DataRowState.Added OrElse row.RowState = DataRowState.Modified).ToList()
        End Function

        ''' <summary>Adds a new row, tied to the parent object's current row, and makes it current.</summary>
        Public Sub Add()
            Dim row = Table.NewRow()
            For Each column As DataColumn In Table.Columns
                row(column) = If(column.DataType Is GetType(String), "", Activator.CreateInstance(column.DataType))
            Next
            If IsAutoIncrementKey Then
                _LastTemporaryKey -= 1
                row(PrimaryKeyFields(0)) = _LastTemporaryKey
            End If
            If ParentBusinessObject IsNot Nothing AndAlso ParentRelationship IsNot Nothing Then
                For i = 0 To ParentRelationship.ForeignKeyField.Length - 1
                    row(ParentRelationship.ForeignKeyField(i)) = ParentBusinessObject.CurrentRow(ParentRelationship.ParentPrimaryKeyField(i))
                Next
            End If
            Table.Rows.Add(row)
            _CurrentRow = row
            RaiseEvent SetDefaultValues()
            RaiseEvent CurrentRowChanged()
        End Sub

        ''' <summary>Returns the current row to its last saved state; a row added since then is removed.</summary>
        Public Sub Undo()
            If _CurrentRow Is Nothing Then Return
            _CurrentRow.RejectChanges()
            If _CurrentRow.RowState = DataRowState.Detached Then
                _CurrentRow = Table.Rows.Cast(Of DataRow)().LastOrDefault()
            End If
            RaiseEvent CurrentRowChanged()
        End Sub

        Public Sub Save()
            Save(False)
        End Sub

        ''' <summary>Stores the added and edited rows, the parent object's unsaved rows first.</summary>
        Public Sub Save(ByVal transactional As Boolean)
            If ParentBusinessObject IsNot Nothing AndAlso ParentBusinessObject.UnsavedRows().Count > 0 Then
                ParentBusinessObject.Save(transactional)
            End If
            Dim rows = UnsavedRows()
            If rows.Count = 0 Then Return
            Dim current = _CurrentRow
            _BrokenRules.Clear()
            For Each row In rows
                _CurrentRow = row
                RaiseEvent CheckRulesOnCurrentRow(New CheckRulesEventArgs())
            Next
            _CurrentRow = current
            If _BrokenRules.Count > 0 Then Return

            Dim connection = If(transactional, _Connection, ConnectionManager.OpenConnection(""))
            Try
                For Each row In rows
                    StoreRow(row, connection, If(transactional, _Transaction, Nothing))
                    If transactional Then _SavedOnTransaction(row) = row.RowState
                    row.AcceptChanges()
                Next
            Catch ex As DbException
                Throw New DataException("Saving to table " & TableName & " failed.", ex)
            Finally
                If Not transactional Then connection.Dispose()
            End Try
        End Sub

        Private Sub StoreRow(ByVal row As DataRow, ByVal connection As SqliteConnection, ByVal transaction As SqliteTransaction)
            Dim inserting = row.RowState = DataRowState.Added
            Dim autoKey = If(IsAutoIncrementKey, PrimaryKeyFields(0), Nothing)
            Dim fields = AllFieldsList.Where(Function(field) Not (inserting AndAlso field = autoKey)).ToList()
            Using command = connection.CreateCommand()
                command.Transaction = transaction
                For Each field In fields
                    Dim parameter = command.CreateParameter()
                    parameter.ParameterName = "@" & field
                    parameter.DbType = FieldDbTypes(field)
                    parameter.Value = row(field)
                    command.Parameters.Add(parameter)
                Next
                If Not inserting Then
                    command.CommandText = "UPDATE [" & TableName & "] SET " & String.Join(",", fields.Except(PrimaryKeyFields).Select(Function(field) "[" & field & "]=@" & field)) & _
                        " WHERE " & String.Join(" AND ", PrimaryKeyFields.Select(Function(field) "[" & field & "]=@" & field))
                    command.ExecuteNonQuery()
                    Return
                End If
                command.CommandText = "INSERT INTO [" & TableName & "] (" & String.Join(",", fields.Select(Function(field) "[" & field & "]")) & _
                    ") VALUES (" & String.Join(",", fields.Select(Function(field) "@" & field)) & "); SELECT last_insert_rowid();"
                Dim newKey = command.ExecuteScalar()
                If autoKey Is Nothing Then Return
                Dim oldKey = row(autoKey)
                row(autoKey) = newKey
                For Each child In _Children
                    Dim foreignKey = child.ParentRelationship.ForeignKeyField(0)
                    For Each childRow As DataRow In child.Table.Rows
                        If childRow(foreignKey).Equals(oldKey) Then childRow(foreignKey) = newKey
                    Next
                Next
            End Using
        End Sub

        Public Shared Sub TransactionBegin()
            _Connection = ConnectionManager.OpenConnection("")
            _Transaction = _Connection.BeginTransaction()
        End Sub

        Public Shared Sub TransactionCommit()
            _Transaction.Commit()
            EndTransaction()
        End Sub

        ''' <summary>Undoes the transaction's saves, and makes the rows stored on it unsaved again.</summary>
        Public Shared Sub TransactionRollback()
            If _Transaction IsNot Nothing Then _Transaction.Rollback()
            For Each saved In _SavedOnTransaction
                If saved.Value = DataRowState.Added Then saved.Key.SetAdded() Else saved.Key.SetModified()
            Next
            EndTransaction()
        End Sub

        Private Shared Sub EndTransaction()
            _SavedOnTransaction.Clear()
            _Connection.Dispose()
            _Connection = Nothing
            _Transaction = Nothing
        End Sub

        Protected Sub AddBrokenRule(ByVal Field As System.Enum, ByVal ErrorMessage As String)
            AddBrokenRule(Field.ToString(), ErrorMessage)
        End Sub

        Protected Sub AddBrokenRule(ByVal FieldName As String, ByVal ErrorMessage As String)
            _BrokenRules.Add(FieldName & ": " & ErrorMessage)
        End Sub

        ''' <summary>
        ''' In this stub the key itself is stored as the message text. StrataFrame looks the key up
        ''' to get the localized message.
        ''' </summary>
        Protected Sub AddBrokenRuleByKey(ByVal Field As System.Enum, ByVal ErrorMessageKey As String)
            AddBrokenRule(Field.ToString(), ErrorMessageKey)
        End Sub

        Protected Sub AddBrokenRuleByKey(ByVal FieldName As String, ByVal ErrorMessageKey As String)
            AddBrokenRule(FieldName, ErrorMessageKey)
        End Sub

    End Class

    Public Interface IBusinessParentRelationship
        Property ForeignKeyField As String()
        Property ParentBusinessObjectType As String
        Property ParentPrimaryKeyField As String()
    End Interface

    Public Class BusinessParentRelationship
        Implements IBusinessParentRelationship

        Public Property ForeignKeyField As String() Implements IBusinessParentRelationship.ForeignKeyField
        Public Property ParentBusinessObjectType As String Implements IBusinessParentRelationship.ParentBusinessObjectType
        Public Property ParentPrimaryKeyField As String() Implements IBusinessParentRelationship.ParentPrimaryKeyField
    End Class

    ''' <summary>A field of a business object's current row, read and written by the generated descriptors.</summary>
    Public MustInherit Class FieldPropertyDescriptor
        Inherits PropertyDescriptor

        Public Sub New(ByVal fieldName As String)
            MyBase.New(fieldName, New Attribute() {})
        End Sub

        Public Overrides ReadOnly Property IsReadOnly As Boolean
            Get
                Return False
            End Get
        End Property

        Public Overrides Function CanResetValue(ByVal component As Object) As Boolean
            Return False
        End Function

        Public Overrides Sub ResetValue(ByVal component As Object)
        End Sub

        Public Overrides Function ShouldSerializeValue(ByVal component As Object) As Boolean
            Return False
        End Function
    End Class

    Public Class PropertyDescriptorDictionary
        Inherits Dictionary(Of String, FieldPropertyDescriptor)

        Public Sub New(ByVal capacity As Integer)
            MyBase.New(capacity)
        End Sub
    End Class

    Public Class BusinessLayerFieldEnumDictionary
        Inherits Dictionary(Of String, System.Enum)

        Public Sub New(ByVal capacity As Integer)
            MyBase.New(capacity)
        End Sub
    End Class

    Public Class RequiredFieldsCollection
        Inherits List(Of String)
    End Class

    Public Class CheckRulesEventArgs
        Inherits EventArgs
    End Class

    Public MustInherit Class CheckFieldSecurityEventArgsBase
        Inherits EventArgs

        Public ReadOnly Property Field As System.Enum
        Public ReadOnly Property CustomField As String
        Public ReadOnly Property PermissionKey As String
        Public ReadOnly Property Permission As PermissionInfo

        Protected Sub New(ByVal field As System.Enum, ByVal customField As String, ByVal permissionKey As String, ByVal perm As PermissionInfo)
            Me.Field = field
            Me.CustomField = customField
            Me.PermissionKey = permissionKey
            Permission = perm
        End Sub
    End Class

    Public Class CheckFieldSecurityEventArgs(Of T)
        Inherits CheckFieldSecurityEventArgsBase

        Public Sub New(ByVal field As System.Enum, ByVal customField As String, ByVal permissionKey As String, ByVal perm As PermissionInfo)
            MyBase.New(field, customField, permissionKey, perm)
        End Sub
    End Class

End Namespace
